' Converts line loads and strip surcharges into wall loading along three routes. A line load can
' become a narrow uniform strip that is passed to StripSurcharges_ApplyFromVerticalStressAndKa. A
' strip can be turned into vertical stress on one side of a vertical at x, either as a uniform
' band (DetermineSurchargeProjections then ApplyToSV) or by walking the surface vertices under the
' strip in IntegrateStripSurchargeDistributionOneDIR. A line load can also become a pressure band
' added straight into MyW.QpresI/QpresJ. Every result is added with +=, so repeated calls for the
' same stage MyN accumulate, and EL arrays run from the highest elevation at index 0 down to the
' lowest at the upper bound.
Imports DEEPEX2014.MOD_Math

Namespace DEEPEX2014

Partial Module MOD_Surcharges

#Region "StripLoad"

    ''' <summary>
    ''' Replaces the line load by a strip of width DELTAX carrying the same total force, then
    ''' delegates to the strip routine with the distribution-angle flag set to True.
    ''' </summary>
    Sub LineLoad_ApplyToWallWithDistributionAngle(ByRef L As LineLoad, ByRef MyW As WallResults, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyN As Integer, THETAdegV As Double, ByRef MyLF As Double,
                                                  ByRef OptConsiderSoilPHI As Double, ByRef tempUserCode As General_SoilCode, ByRef OptUseElasticToSVE As Boolean, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef OptDistApproach As Integer,
                                                  ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)
        Dim S1 As New Surcharge
        ' Strip width is 0.5, or 0.2 when the project unit system code is above 1.
        Dim DELTAX As Double = 0.5
        If P3.GeneralInfo.UnitSystem > 1 Then DELTAX = 0.2
        S1.RedimStages(MyN)
        S1.SetActive(MyN, True)
        S1.X1 = L.X - DELTAX / 2
        S1.X2 = L.X + DELTAX / 2
        'Truncature to wall width limits
        If L.X < MyW.RES.x Then
            ' A load left of the wall whose strip would cross the wall line is shifted so that it
            ' ends exactly at the wall and keeps its full width.
            If S1.X2 > MyW.RES.x Then
                S1.X2 = MyW.RES.x
                S1.X1 = MyW.RES.x - DELTAX
            End If
        ElseIf L.X > ST.SurfaceR(0).X Then
            ' A load right of the first right-surface point whose strip would start before it is
            ' shifted so that it starts there and keeps its full width.
            If S1.X1 < ST.SurfaceR(0).X Then
                S1.X1 = ST.SurfaceR(0).X
                S1.X2 = ST.SurfaceR(0).X + DELTAX
            End If
        End If
        ' Intensity equals load divided by width, so the total is preserved; for example Pz = 10
        ' with DELTAX = 0.5 gives 20 per unit length.
        S1.Q(MyN).qZ1 = L.Pz(MyN) / (DELTAX)
        ' The second-end intensity is read back through Qz(0, MyN), so a uniform strip is expected
        ' downstream.
        S1.Q(MyN).qZ2 = S1.Qz(0, MyN)
        Call StripSurcharges_ApplyFromVerticalStressAndKa(S1, MyW, ST, DS, MyN, THETAdegV, MyLF, True, OptConsiderSoilPHI, tempUserCode, OptUseElasticToSVE, MySoils, MyB, OptDistApproach, MyWi, P3)
    End Sub

    ''' <summary>
    ''' Adds a strip surcharge's vertical stress to the left (SVL) or right (SVR) I/J arrays at the
    ''' vertical through x. A flat, uniform, horizontal-surface strip gets a single uniform band;
    ''' every other strip goes to the vertex-by-vertex integration at L0.
    ''' </summary>
    Sub StripSurcharge_ApplyToVerticalOneDirection(ByRef S1 As Surcharge, ByRef MyN As Integer, ByRef x As Double, ByRef ST As Stage, ByRef DS As DesignSection, ByRef XlimL As Double, ByRef XlimR As Double, ByRef THETAxRad1 As Double,
                                         ByRef EL() As Double, ByRef SVLI() As Double, ByRef SVLJ() As Double, ByRef SVRI() As Double, ByRef SVRJ() As Double, ByRef LF As Double,
                                         ByRef OptConsiderSoilPHI As Double, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep)
        'MYSIDE => -1=LEFT +1=RIGHT
        Dim MYside As Integer = 1
        Dim THETAxRad As Double = THETAxRad1
        Dim THETAxTAN As Double
        Dim Zint(1) As Double
        Dim [iN] As Integer = EL.GetUpperBound(0)
        Dim Zproj As Double
        ' A strip whose right end is at or left of x lies on the left side (-1); otherwise it is
        ' on the right (+1).
        If S1.x(1) <= x Then MYside = -1
        ' When the soil-friction option is set, the spread angle becomes 45° + FR/2 of the soil
        ' sampled 0.1 below the strip end nearest the wall. This only happens if that point is
        ' below the ground surface there; otherwise the passed angle stays.
        If OptConsiderSoilPHI <> 0 Then
            Dim SlideRadius As Double
            Dim tempS As MODsoils.Soil
            If MYside <= 0 Then
                SlideRadius = Y_SurfaceGeneral(MyN, S1.x(1), DS, P3)
                If S1.z(1, MyN) - 0.1 < SlideRadius Then
                    tempS = SoilAt_XYZ(MyN, S1.x(1), S1.z(1, MyN) - 0.1, DS, P3.Borings(DS.BoringIndex), P3.Soils, tempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                    THETAxRad = Math.PI / 4 + tempS.FR / 2
                End If
            Else
                SlideRadius = Y_SurfaceGeneral(MyN, S1.x(0), DS, P3)
                If S1.z(0, MyN) - 0.1 < SlideRadius Then
                    tempS = SoilAt_XYZ(MyN, S1.x(0), S1.z(0, MyN) - 0.1, DS, P3.Borings(DS.BoringIndex), P3.Soils, tempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                    THETAxRad = Math.PI / 4 + tempS.FR / 2
                End If
            End If
        End If
        ' The tangent is negated so that adding THETAxTAN times a horizontal distance lowers the
        ' elevation.
        THETAxTAN = -Math.Tan(THETAxRad)
        ' A zero-width non-surface strip, a strip with ends at different elevations, or one with
        ' unequal end intensities cannot use the simple band and is integrated instead.
        If Not S1.IsSurface AndAlso S1.x(0) = S1.x(1) Then GoTo L0
        If S1.z(0, MyN) <> S1.z(1, MyN) Then GoTo L0
        If S1.Qz(0, MyN) <> S1.Qz(1, MyN) Then GoTo L0
        'Check for a simple projection of the Stress on the vertical elevatio considersing the soil by the SP2D static
        If MYside > 0 Then
            ' Example: right side, x(0) = 5 at z = 0, wall at x = 0 and 45° (THETAxTAN = -1) give
            ' Zproj = 0 - (-1)(0 - 5) = -5.
            Zproj = S1.z(0, MyN) - THETAxTAN * (x - S1.x(0))
        Else
            Zproj = S1.z(1, MyN) + THETAxTAN * (x - S1.x(1))
        End If
        ' Zproj is the same elevation that DetermineSurchargeProjections computes as Zint(0). A
        ' projection at or below the lowest wall elevation adds nothing.
        If Zproj <= EL([iN]) Then Exit Sub
        ' The uniform band is valid only if both stage surfaces are horizontal at the strip's
        ' elevation across its width; otherwise the stress is integrated.
        If Not StageSurfacePointsAreHorizontal(ST.SurfaceL, S1.x(0), S1.x(1), S1.z(0, MyN)) Then GoTo L0
        If Not StageSurfacePointsAreHorizontal(ST.SurfaceR, S1.x(0), S1.x(1), S1.z(0, MyN)) Then GoTo L0
        Dim i1 As Integer, i2 As Integer

        'Flow to DEFINE xINT1 and xINT2 via projection on the given angle to incr4SV
        Call DetermineSurchargeProjections(S1, MyN, x, THETAxRad, XlimL, XlimR, Zint, EL, i1, i2)
        'Apply Linear stress distribution to SV by the projected 2 points on a given angle
        If MYside > 0 Then
            ' The same q·LF is spread over nodes i1 to i2 on the side where the strip lies.
            ApplyToSV(i1, i2, SVRI, SVRJ, S1.Qz(0, MyN) * LF)
        Else
            ApplyToSV(i1, i2, SVLI, SVLJ, S1.Qz(0, MyN) * LF)
        End If
        Exit Sub
L0:     'IF NOT A =SURFACE>>HAS TO BE INTEGRATED ON THE WALL STAGE SURFACE==> INTRODUCES A TILT THETAx on the Stress distribution on the wall
        ' Integration writes into the arrays of the strip's own side, with MYside passed so that
        ' the projection direction matches.
        If MYside > 0 Then
            IntegrateStripSurchargeDistributionOneDIR(S1, MyN, x, XlimL, XlimR, THETAxRad, ST, DS, EL, SVRI, SVRJ, MYside, LF)
        Else
            IntegrateStripSurchargeDistributionOneDIR(S1, MyN, x, XlimL, XlimR, THETAxRad, ST, DS, EL, SVLI, SVLJ, MYside, LF)
        End If
    End Sub

    ''' <summary>
    ''' Finds node indices i1 (top of band, from the near strip end) and i2 (bottom, from the far
    ''' end) where the two ends project onto the vertical at x along the spread angle. If the near
    ''' projection is at or below the lowest node it returns with i1 and i2 unchanged.
    ''' </summary>
    Private Sub DetermineSurchargeProjections(ByRef S1 As Surcharge, ByRef MyN As Integer, ByRef x As Double, ByRef THETAxRad As Double, ByRef XlimL As Double, ByRef XlimR As Double, ByRef Zint() As Double, ByRef EL() As Double, ByRef i1 As Integer, ByRef i2 As Integer)
        Dim THETAxTan As Double = -Math.Tan(THETAxRad)
        Dim [iN] As Integer = EL.GetUpperBound(0)
        Dim MYside As Integer = 1
        ' Left side: the right end x(1) is the near end, and the projection drops by tan(θ) per
        ' unit distance to x.
        If S1.x(1) <= x Then
            'XInt(0) is the projection on the main vertical
            Zint(0) = S1.z(1, MyN) + THETAxTan * (x - S1.x(1))
            'XINT(1) is the origin +larger projection [parallel to THETAXRAD]
            Zint(1) = S1.z(0, MyN) + THETAxTan * (x - S1.x(0))
            'Sloped surcharge limited on the left
            If S1.x(0) <= XlimL Then Zint(1) = EL([iN])
            MYside = -1
        Else
            'XInt(0) is the projection on the main vertical [origin +lower LEFT]
            Zint(0) = S1.z(0, MyN) - THETAxTan * (x - S1.x(0))
            'XINT(1) is the origin +larger projection [parallel to THETAXRAD]
            Zint(1) = S1.z(1, MyN) - THETAxTan * (x - S1.x(1))
            'Sloped surcharge limited on the right
            If S1.x(1) >= XlimR Then Zint(1) = EL([iN])
        End If
        ' Elevations above the top node clamp to index 0 and those below the bottom node clamp to
        ' iN; values in between are located by Find_iAtEL.
        If Zint(0) <= EL([iN]) Then Exit Sub
        If Zint(0) >= EL(0) Then
            i1 = 0
        Else
            i1 = Find_iAtEL(EL, Zint(0))
        End If
        If Zint(1) <= EL([iN]) Then
            i2 = [iN]
        Else
            i2 = Find_iAtEL(EL, Zint(1))
        End If
    End Sub

    Sub ApplyToSV(ByRef i1 As Integer, ByRef i2 As Integer, ByRef SVI() As Double, ByRef SVJ() As Double, ByRef q As Double)
        SVJ(i1) += q
        For i As Integer = i1 + 1 To i2 - 1
            SVI(i) += q
            SVJ(i) += q
        Next
        SVI(i2) += q
    End Sub

    ''' <summary>
    ''' Linear version of ApplyToSV: q1 at node i1 and q2 at node i2, with interior nodes
    ''' interpolated by elevation. EL(i1) and EL(i2) must differ.
    ''' </summary>
    Sub ApplyToSV(ByRef i1 As Integer, ByRef i2 As Integer, ByRef SVI() As Double, ByRef SVJ() As Double, ByRef q1 As Double, ByRef q2 As Double, ByRef EL() As Double)
        Dim q As Double
        SVJ(i1) += q1
        q = 0
        ' Example: q1 = 10, q2 = 20, EL(i1) = 0, EL(i2) = -4 gives a rate of -2.5 per unit
        ' elevation, so a node at EL = -1 receives 12.5.
        q = (q2 - q1) / (EL(i2) - EL(i1))
        For i As Integer = i1 + 1 To i2 - 1
            SVI(i) += q1 + q * (EL(i) - EL(i1))
            SVJ(i) += q1 + q * (EL(i) - EL(i1))
        Next
        SVI(i2) += q2

    End Sub

    ''' <summary>
    ''' Integrates a strip that is sloped, non-uniform or on an uneven surface. Each surface vertex
    ''' under the strip is projected onto the vertical at x along the spread angle, and for each
    ''' successive vertex whose projection lands on a node above the previous one, a linear segment
    ''' is added from that vertex's load value (top) down to the previous one's (bottom).
    ''' </summary>
    Function IntegrateStripSurchargeDistributionOneDIR(ByRef S1 As Surcharge, ByRef MyN As Integer, ByRef x As Double, ByRef xLimL As Double, ByRef xLimR As Double, ByRef THETArad As Double, ByRef ST As Stage, ByRef DS As DesignSection, ByRef EL() As Double, ByRef SVI() As Double, ByRef SVJ() As Double, ByRef MySide As Integer, ByRef LF As Double) As Double
        Dim Offset1 As Double
        Dim xSur(1) As Double, ySur(1) As Double
        Dim xINT1 As Double = 0
        Dim yINT1 As Double = 0, yINT2 As Double = 0
        Dim yLast As Double
        Dim i1 As Integer, i2 As Integer, iINT1 As Integer, iINT2 As Integer, iStart As Integer
        Dim Q1 As Double, Q2 As Double
        Dim DX As Double, slope As Double

        'Considering models along the X axe we call Q the value read from Relief Surcharge
        xSur(0) = S1.x(0) : ySur(0) = S1.z(0, MyN)
        xSur(1) = S1.x(1) : ySur(1) = S1.z(1, MyN)
        ' The polyline starts at the strip ends, and stage surface points lying between them are
        ' inserted so that changes of slope become vertices.
        Call InsertStageSurfacePoints(xSur, ySur, ST, S1.x(0), S1.x(1), S1.z(0, MyN), S1.z(1, MyN))
        ' A zero-width strip adds nothing.
        If S1.x(0) = S1.x(1) Then GoTo L0
        ' Load gradient along x, already factored by LF; the load at any x is Qz(0)·LF plus slope
        ' times the distance from x(0).
        slope = LF * (S1.Qz(1, MyN) - S1.Qz(0, MyN)) / (S1.x(1) - S1.x(0)) 'THE PROJECTION ON X ON DEEPWALL
        Offset1 = 1
        If DS.ProjectInfo.UnitSystem > 1 Then Offset1 = 0.5
        DX = 10
        Dim [iN] As Integer = EL.GetUpperBound(0)
        Dim TANTHETA As Double = -Math.Tan(THETArad)

        ' Left side: vertices are walked from far left toward the wall, so each projection should
        ' land higher on the vertical than the last.
        If MySide <= 0 Then
            Dim USN As Integer = xSur.GetUpperBound(0)
            ' First tries the line rising from the lowest node at the spread angle; if it meets
            ' the surface, xINT1 is where the band's bottom starts.
            If Path_Vector_Intesect(xSur, ySur, xINT1, yINT1, -THETArad, x, EL([iN])) Then
                '1] ON THE LEFT [THETA>0]
                iStart = 0
                ' iStart is the first vertex at or right of that intersection.
                For i = 0 To USN
                    If xSur(i) >= xINT1 Then
                        iStart = i
                        Exit For
                    End If
                Next
                iINT2 = [iN]
                yLast = EL([iN])
                ' The load at the intersection becomes the bottom value of the first segment,
                ' which starts at the lowest node.
                Q1 = S1.Qz(0, MyN) * LF + (xINT1 - S1.x(0)) * slope
                '2] FIRST SECTRION ALONG THE X DIREZIONE ACCORDINGLY TO THE dunit tan(theta)
                i1 = iStart
                ' Example: x = 0, vertex at x = -4 and y = 0, 45° gives yINT2 = 0 + (-1)(0 + 4) =
                ' -4.
                yINT2 = ySur(i1) + TANTHETA * (x - xSur(i1))
                Q2 = S1.Qz(0, MyN) * LF + (xSur(i1) - S1.x(0)) * slope
                iINT1 = Find_iAtEL(EL, yINT2)
                ' A segment is added only when the projected node exists and is above the current
                ' bottom node; otherwise the bottom is kept for the next vertex.
                If iINT1 >= 0 And iINT1 < iINT2 Then
                    Call ApplyToSV(iINT1, iINT2, SVI, SVJ, Q2, Q1, EL)
                    i2 = i1
                    iINT2 = iINT1
                    yLast = yINT2
                    Q1 = Q2
                End If
            Else
                '1] ON THE LEFT [THETA>0]
                'SE INTEGRIAMO SINO A QUESTA QUOTA ALLORA LA SOVRACCARICA NON ENTRA PER NULLA NEL SV
                i1 = 0
                ' Without an intersection, the walk starts at the strip's left end, with its
                ' projection as the current bottom.
                yLast = ySur(i1) + TANTHETA * (x - S1.x(i1))
                'TROVA IL PRECEDENTE NODO DOVE SI VA AD INTEGRARE:
                iINT2 = Find_iAtEL(EL, yLast)
                i2 = 0 : Q1 = S1.Qz(0, MyN) * LF
                ' If that projection matches no node, a line from the lowest node at π - θ is
                ' tested against the surface; on a hit the bottom becomes the lowest node,
                ' carrying the load interpolated at the hit's X.
                If iINT2 < 0 Then
                    Dim MyNODE As NODE
                    MyNODE.X = x : MyNODE.Y = EL([iN]) : MyNODE.Z = EL([iN])
                    Dim SurfaceLength1 As Integer = xSur.GetUpperBound(0)
                    Dim SurfaceXZ(SurfaceLength1) As Dpoint
                    For I = 0 To USN
                        SurfaceXZ(I).X = xSur(I)
                        SurfaceXZ(I).Y = ySur(I)
                    Next
                    Dim INT As List(Of NODE) = VectorSurfaceLineIntersect(MyNODE, Math.PI - THETArad, SurfaceXZ, False)
                    If INT.Count > 0 Then
                        'INTEGRAZIONE DELLA PROFONDITA FRA I DUE INTEGRALI
                        iINT2 = [iN]
                        Q1 = S1.Qz(0, MyN) * LF + (LF * (S1.Qz(1, MyN) - S1.Qz(0, MyN)) * (INT(0).X - S1.x(0)) / (S1.x(1) - S1.x(0)))
                    End If
                End If
            End If
            'APPLICAZIONE ALLA RESTANTE PORZIONE
            If i2 < USN Then
                ' Each later vertex is projected in turn, and a linear segment is added between
                ' its node and the current bottom node.
                For i = i2 To USN - 1
                    i1 = i + 1
                    yINT2 = ySur(i1) + TANTHETA * (x - xSur(i1))
                    Q2 = S1.Qz(0, MyN) * LF + (xSur(i1) - S1.x(0)) * slope
                    iINT1 = Find_iAtEL(EL, yINT2)
                    If iINT1 >= 0 And iINT1 < iINT2 Then
                        Call ApplyToSV(iINT1, iINT2, SVI, SVJ, Q2, Q1, EL)
                        iINT2 = iINT1 : yLast = yINT2 : Q1 = Q2
                    End If
                Next
            End If
        Else
            ' Right side mirrors the left: the projection sign is reversed and vertices are walked
            ' from the far right end back toward the wall.
            Dim USN As Integer = xSur.GetUpperBound(0)
            If Path_Vector_Intesect(xSur, ySur, xINT1, yINT1, -THETArad, x, EL([iN])) Then
                iStart = 0
                For i = 0 To USN
                    If xSur(i) >= xINT1 Then
                        ' iStart is one past the first vertex at or right of xINT1, so that i1 =
                        ' iStart - 1 is that vertex.
                        iStart = i + 1
                        Exit For
                    End If
                Next
                iINT2 = [iN]
                yLast = EL([iN])
                Q1 = S1.Qz(0, MyN) * LF + (xINT1 - S1.x(0)) * slope
                '2] FIRST SECTRION ALONG THE X DIREZIONE ACCORDINGLY TO THE dunit tan(theta)
                i1 = iStart - 1
                ' Example: x = 0, vertex at x = 4 and y = 0, 45° gives yINT2 = 0 - (-1)(0 - 4) =
                ' -4.
                yINT2 = ySur(i1) - TANTHETA * (x - xSur(i1))
                Q2 = S1.Qz(0, MyN) * LF + (xSur(i1) - S1.x(0)) * slope
                iINT1 = Find_iAtEL(EL, yINT2)
                If iINT1 >= 0 And iINT1 < iINT2 Then
                    Call ApplyToSV(iINT1, iINT2, SVI, SVJ, Q2, Q1, EL)
                    i2 = i1
                    iINT2 = iINT1
                    yLast = yLast
                    Q1 = Q2
                End If
            Else
                'SE INTEGRIAMO SINO A QUESTA QUOTA ALLORA LA SOVRACCARICA NON ENTRA PER NULLA NEL SV
                i1 = USN
                ' Without an intersection, the walk starts at the last vertex, with the right-end
                ' load Qz(1) as the bottom value.
                yLast = ySur(i1) - TANTHETA * (x - xSur(i1))
                'TROVA IL PRECEDENTE NODO DOVE SI VA AD INTEGRARE:
                iINT2 = Find_iAtEL(EL, yLast)
                i2 = USN : Q1 = S1.Qz(1, MyN) * LF
                If iINT2 < 0 Then
                    Dim MyNODE As NODE
                    MyNODE.X = x : MyNODE.Y = EL([iN]) : MyNODE.Z = EL([iN])
                    Dim SurfaceLength1 As Integer = xSur.GetUpperBound(0)
                    Dim SurfaceXZ(SurfaceLength1) As Dpoint
                    For I = 0 To USN
                        SurfaceXZ(I).X = xSur(I)
                        SurfaceXZ(I).Y = ySur(I)
                    Next
                    ' The fallback intersection uses angle θ with the flag True, the mirror of the
                    ' left side's π - θ and False.
                    Dim INT As List(Of NODE) = VectorSurfaceLineIntersect(MyNODE, THETArad, SurfaceXZ, True)
                    If INT.Count > 0 Then
                        'INTEGRAZIONE DELLA PROFONDITA FRA I DUE INTEGRALI
                        iINT2 = [iN]
                        Q1 = S1.Qz(0, MyN) * LF + (LF * (S1.Qz(1, MyN) - S1.Qz(0, MyN)) * (INT(0).X - S1.x(0)) / (S1.x(1) - S1.x(0)))
                    End If
                End If
            End If
            ' Remaining vertices are taken from i2 down to index 0, each adding a segment when its
            ' projection rises above the current bottom node.
            If i2 > 0 Then
                'APPLICAZIONE ALLA RESTANTE PORZIONE
                For i = i2 To 1 Step -1
                    i1 = i - 1
                    yINT2 = ySur(i1) - TANTHETA * (x - xSur(i1))
                    iINT1 = Find_iAtEL(EL, yINT2)
                    Q2 = S1.Qz(0, MyN) * LF + (xSur(i1) - S1.x(0)) * slope
                    If iINT1 >= 0 And iINT1 < iINT2 Then
                        Call ApplyToSV(iINT1, iINT2, SVI, SVJ, Q2, Q1, EL)
                        i2 = i1 : iINT2 = iINT1 : yLast = yLast : Q1 = Q2
                    End If
                Next
            End If
        End If
L0:
    End Function

    ''' <summary>
    ''' Adds a line load's lateral pressure over a band of wall nodes. The band top is where a line
    ''' at θ from the load meets the wall, and the bottom is where a steeper line at 45° + θ/2 meets
    ''' it; each node's pressure comes from LineLoad_TrigPressSpring.
    ''' </summary>
    Sub LineLoad_ApplyToWallWithTriangularDistribution(ByRef L As LineLoad, ByRef MyW As WallResults, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyN As Integer, THETAdegV As Double, ByRef MyLF As Double,
                                                  ByRef OptConsiderSoilPHI As Double, ByRef tempUserCode As General_SoilCode, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)

        ' THETArad is in radians. The soil friction angle replaces
        ' it when the option is set.
        Dim THETArad As Double = (90 - DS.Staging(0).S(0).STRIP_BETA) * Math.PI / 180
        Dim XXlimR As Double = 1
        ' With the friction option set, θ becomes FR of the soil sampled 0.01 below the load.
        If OptConsiderSoilPHI <> 0 Then
            Dim tS As Soil = SoilAt_XYZ(MyN, L.X, L.Z(MyN) - 0.01, DS, P3.Borings(DS.BoringIndex), P3.Soils, tempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
            THETArad = tS.FR
        End If
        Dim TANTHETA As Double = -Math.Tan(THETArad)
        ' Slope coefficient of the lower band limit, the line at 45° + θ/2.
        Dim ELlimTri As Double = -Math.Tan(Math.PI / 4 + THETArad / 2)
        Dim ELlimTriR As Double, H As Double = 0, ELBott As Double

        If L.X < MyW.RES.x Then
            ' Example: θ = 30°, load at Z = 0 and 2 from the wall gives top -1.155, bottom -3.464
            ' and H = 2.309.
            ELlimTriR = L.Z(MyN) + TANTHETA * (MyW.RES.x - L.X)
            ELlimTri = L.Z(MyN) + ELlimTri * (MyW.RES.x - L.X)
            XXlimR = -1
        ElseIf L.X > ST.SurfaceR(0).X Then
            ELlimTriR = L.Z(MyN) - TANTHETA * (ST.SurfaceR(0).X - L.X)
            ELlimTri = L.Z(MyN) - ELlimTri * (ST.SurfaceR(0).X - L.X)
            XXlimR = 1
        Else
            ' A load lying between the wall and the first right-surface point adds nothing here.
            Exit Sub
        End If

        ' A band whose top is at or below the active wall bottom contributes nothing.
        If ELlimTriR <= ST.WallBottomActive Then Exit Sub
        ' The cap is the higher of the last left-surface point and the first right-surface point.
        ELBott = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
        H = ELlimTriR - ELlimTri
        ' The band top is capped at the higher of the two surface elevations next to the wall. H
        ' is measured before this cap; a band the cap would invert keeps its height below the cap.
        ELlimTriR = Math.Min(ELlimTriR, ELBott)
        If ELlimTri >= ELlimTriR Then ELlimTri = ELlimTriR - H
        If H <= 0 Then Exit Sub

        Dim iFirst As Integer = Find_iAtEL(MyW, ELlimTriR)
        Dim iLast As Integer
        ' The band is cut off at the active wall bottom.
        If ELlimTri >= ST.WallBottomActive Then
            iLast = Find_iAtEL(MyW, ELlimTri)
        Else
            iLast = Find_iAtEL(MyW, ST.WallBottomActive)
        End If
        Dim EL As Double = (ELlimTriR + ELlimTri) / 2
        ' Left loads use the left springs (SpLI/SpLJ) with factor +1, and right loads use the
        ' right springs with factor -1, so pressures from opposite sides enter with opposite
        ' signs.
        If XXlimR < 0 Then
            For i As Integer = iFirst To iLast
                MyW.QpresI(i, MyN) += -XXlimR * MyLF * LineLoad_TrigPressSpring(L.Pz(MyN), ELlimTriR, ELlimTri, MyW.RES.EL(i), MyW.SpLI(i), MyN, MyWi)
                MyW.QpresJ(i, MyN) += -XXlimR * MyLF * LineLoad_TrigPressSpring(L.Pz(MyN), ELlimTriR, ELlimTri, MyW.RES.EL(i), MyW.SpLJ(i), MyN, MyWi)
            Next
        Else
            For i As Integer = iFirst To iLast
                MyW.QpresI(i, MyN) += -XXlimR * MyLF * LineLoad_TrigPressSpring(L.Pz(MyN), ELlimTriR, ELlimTri, MyW.RES.EL(i), MyW.SpRI(i), MyN, MyWi)
                MyW.QpresJ(i, MyN) += -XXlimR * MyLF * LineLoad_TrigPressSpring(L.Pz(MyN), ELlimTriR, ELlimTri, MyW.RES.EL(i), MyW.SpRJ(i), MyN, MyWi)
            Next
        End If

    End Sub

#End Region

End Module

End Namespace
