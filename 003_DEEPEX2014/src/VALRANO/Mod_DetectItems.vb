' Hit-tests a cursor position against the items drawn in a design section (prescribed loads, walls
' and wall elements, borings, supports, surcharges, line and moment loads, ground water, footings,
' buildings and surface vertices), then acts on a chosen item. Each Detect routine compares the
' point with a box or a band around the item. The band is often a fixed count divided by the graph
' scale. Single-item scans return the index of the first hit or -1, and multi-hit scans fill an
' index array and return a flag. Handle_ItemContextCommand takes an item type and index, backs up
' the project, and then does one of three things: opens an edit form, deletes the item, or passes
' it to a Handle_ItemOptions overload that switches its per-stage active flags.
Imports DEEPEX2014.mod_ParatieEnums

Namespace DEEPEX2014
Module MOD_DetectItems
    ''' <summary>
    ''' Asks each prescribed load in turn whether the point lies on it and returns the index of the
    ''' first that answers yes. An empty list gives -1 at once. L is set only just before leaving
    ''' the loop, so an exception from any load ends the search with -1.
    ''' </summary>
    Public Function DetectPrescribedLoads(ByRef P As List(Of MOD_PrescribedConditions.PrescribedLoad), X As Double, Z As Double, ByRef MyInfo As MODprojectInfo.ProjectInformation) As Integer
        If P.Count = 0 Then Return -1
        Dim i As Integer
        Dim L As Integer = -1
        Dim DETECTED As Boolean
        Try
            For i = 0 To P.Count - 1
                DETECTED = P(i).Detect_Prescribed(X, Z, MyInfo)
                If (DETECTED) Then
                    L = i
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        Return L
    End Function


    ''' <summary>
    ''' Returns the index of the wall under the point, or -1. Wall indices run from 0 through
    ''' GetNumberOfWalls() inclusive. Type 7 walls are tested by Detect_RT_Wall. Other walls are
    ''' tested first by their own box and then, when IncludeWallElementsB is set, by the wall
    ''' elements whose WallIndex matches. A body hit leaves the loop and an element hit returns at
    ''' once, so lower wall indices win. DontUseWalls short-circuits to -1.
    ''' </summary>
    Public Function DetectWall(ByRef DS As DesignSection, ByRef Xcur As Double, ByRef Zcur As Double, ByRef IncludeWallElementsB As Boolean, ByRef IncludeOnlyActiveElementsB As Boolean, ByRef MyN As Integer) As Integer
        If DS.DontUseWalls = True Then Return -1
        Dim Nw As Integer = DS.GetNumberOfWalls()
        Dim i, J As Integer
        Dim W As Integer = -1
        Dim DETECTED As Boolean
        For i = 0 To Nw
            If DS.Staging(i).MyWall.WallType() <> 7 Then
                ' Width is floored at 0.5 so a thin wall still has a strip to hit: W = 0.3 at X =
                ' 10 gives the range 10 to 10.5. Vertically the box runs from Top down to Top
                ' minus L.
                If (Xcur >= DS.Staging(i).MyWall.X And Xcur <= DS.Staging(i).MyWall.X + Math.Max(DS.Staging(i).MyWall.W, 0.5)) Then
                    If (Zcur <= DS.Staging(i).MyWall.Top And Zcur >= DS.Staging(i).MyWall.Top - DS.Staging(i).MyWall.L) Then
                        W = i
                        Exit For
                    End If
                End If
                ' Element checks sit in their own Try, so an error only abandons the element scan
                ' for this wall and the outer loop moves on to the next wall.
                Try
                    If (IncludeWallElementsB = True) Then
                        For J = 0 To DS.WallElements.Count - 1
                            ' With IncludeOnlyActiveElementsB set, elements inactive at stage MyN
                            ' fall into the empty branch and are skipped; otherwise every element
                            ' of this wall is tested.
                            If (IncludeOnlyActiveElementsB = True And (DS.WallElements(J).IsActive(MyN) = False)) Then
                            Else
                                If DS.WallElements(J).WallIndex = i Then
                                    ' An element's width comes from the section it uses at stage
                                    ' MyN in the shared Project3D.WallSections, again floored at
                                    ' 0.5. Its vertical span runs from Bottom up to Top.
                                    If (Xcur >= DS.WallElements(J).X And Xcur <= DS.WallElements(J).X + Math.Max(Project3D.WallSections(DS.WallElements(J).WallProperty(MyN)).W, 0.5)) Then
                                        If (Zcur <= DS.WallElements(J).Top And Zcur >= DS.WallElements(J).Bottom) Then
                                            W = i
                                            ' The wall index i is returned, not the element index
                                            ' J, so callers learn only which wall the element
                                            ' belongs to.
                                            Return W
                                        End If
                                    End If
                                End If
                            End If

                        Next
                    End If
                Catch ex As Exception
                End Try
            ElseIf DS.Staging(i).MyWall.WallType() = 7 Then
                DETECTED = Detect_RT_Wall(DS.Staging(i).RT_Wal, Xcur, Zcur)
                If (DETECTED = True) Then
                    W = i
                    Exit For
                End If
            End If
        Next
        Return W
    End Function

    ''' <summary>
    ''' Borings are scanned from index 1, so the entry at index 0 is never reported. Each boring is
    ''' a strip 10 / ScaleX wide to the right of its X, running from the graph's Ymin up to the
    ''' elevation of layer item 1. With ScaleX = 20, a boring at X = 30 covers 30 to 30.5.
    ''' </summary>
    Public Function DetectBorings(ByRef B As List(Of MOD_BoringClass.Boring), ByRef GLXY As MODgraphs.GraphSetting, ByRef Xcur As Double, ByRef Zcur As Double) As Integer
        Dim NoB As Integer = B.Count - 1
        Dim i As Integer
        Dim L As Integer = -1
        For i = 1 To NoB
            If (Xcur >= B(i).X And Xcur <= B(i).X + 10 / GLXY.ScaleX) Then
                If (Zcur <= B(i).MyLayers.Item(1).EL And Zcur >= GLXY.Ymin) Then
                    L = i
                    Exit For
                End If
            End If
        Next
        Return L
    End Function

    ''' <summary>
    ''' Returns the index of the first support whose drawn line lies near the point, or -1. Each
    ''' support is rebuilt as a segment from its stored far end (X, Z) back along Angle by Lfix +
    ''' Lfree. The point is then tested by interpolating along that segment, with a half-band DXP
    ''' whose size depends on the unit system and the support Type.
    ''' </summary>
    Public Function DetectSupport(ByRef DS As DesignSection, ByRef GLXY As MODgraphs.GraphSetting, ByRef Xcur As Double, ByRef Zcur As Double, ByRef P3 As Project3D_Deep) As Integer
        Dim L As Integer = -1
        Dim i As Integer
        Dim Tol As Double = 12
        If DS.Supports.Count = 0 Then Return L
        Dim Xw, Yw, Y, N, THETA, LTOT, Xfar, Yfar, Xclose, Yclose, Ytemp As Double
        Dim DXP As Double = 0.5
        ' With UnitSystem 2 the default band narrows from 0.5 to 0.15 and Tol rises from 12 to
        ' 100; Tol is used only in the Type 2 band width.
        If DS.MyInfo.UnitSystem = 2 Then
            DXP = 0.15
            Tol = 100
        End If
        Dim DXP0 As Double = DXP

        ' DUX and DUY are the graph scales that divide the fixed sizes 4 and 7.5 used for types 3
        ' to 5.
        Dim DUX As Double = GLXY.ScaleX
        Dim DUY As Double = GLXY.ScaleY
        For i = 0 To DS.Supports.Count - 1
            THETA = DS.Supports(i).Angle * Math.PI / 180
            LTOT = DS.Supports(i).Lfix + DS.Supports(i).Lfree
            Xfar = DS.Supports(i).X
            Yfar = DS.Supports(i).Z
            ' Example: X = 10, Z = 5, Angle = 0, Lfix = 3 and Lfree = 2 give LTOT = 5 and the
            ' close end (5, 5). At Angle = 90 the close end is (10, 0), a vertical segment.
            Xclose = Xfar - LTOT * Math.Cos(THETA)
            Yclose = Yfar - LTOT * Math.Sin(THETA)
            ' DXP is reset for every support to the unit-based value set above. That default
            ' applies to types with no Case.
            DXP = DXP0
            Select Case DS.Supports(i).Type
                Case 2
                    ' Type 2 supports between 60 and 120 degrees get a band from the strut
                    ' section's D, scaled by sin(THETA) and divided by 2 * Tol. Between 80 and 110
                    ' degrees they are tested as an upright box spanning both end elevations and
                    ' both end X values widened by DXP; Exit For inside the Select leaves the
                    ' support loop. Angles from 60 to under 80 and above 110 up to 120 fall
                    ' through to the slope test below, using this band.
                    If (DS.Supports(i).Angle >= 60 And DS.Supports(i).Angle <= 120) Then
                        Xw = Xclose
                        Yw = Xfar
                        DXP = Math.Sin(THETA) * P3.Struts(DS.Supports(i).Index).BM.D / (2 * Tol)
                        If (DS.Supports(i).Angle >= 80 And DS.Supports(i).Angle <= 110) Then
                            If (Zcur <= Math.Max(Yfar, Yclose) And Zcur >= Math.Min(Yfar, Yclose)) Then
                                If (Xcur >= Math.Min(Xclose, Xfar) - DXP And Xcur <= Math.Max(Xclose, Xfar) + DXP) Then
                                    L = i
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Case 3
                    ' Type 3 keeps the computed segment but uses a thin band of 4 / ScaleY.
                    DXP = 4 / DUY
                Case 4
                    ' Types 4 and 5 replace the X extent with a short span around the support X.
                    ' For Type 4 it is 7.5 / ScaleX on each side; for Type 5 it runs from 4 /
                    ' ScaleX left to 7.5 / ScaleX right. The end elevations still come from the
                    ' angle-based segment above.
                    Xclose = DS.Supports(i).X - 7.5 / DUX
                    Xfar = DS.Supports(i).X + 7.5 / DUX
                    DXP = 7.5 / DUY
                Case 5
                    Xclose = DS.Supports(i).X - 4 / DUX
                    Xfar = DS.Supports(i).X + 7.5 / DUX
                    DXP = 7.5 / DUY
            End Select
            ' Ends are swapped together with their elevations so that Xclose <= Xfar, letting the
            ' range test and the slope below work on a left-to-right segment.
            If (Xfar < Xclose) Then
                Dim XX As Double = Xclose
                Dim YY As Double = Yclose
                Xclose = Xfar
                Yclose = Yfar
                Xfar = XX
                Yfar = YY
            End If
            If (Xcur >= Xclose And Xcur <= Xfar) Then
                Xw = Xcur
                N = 0
                ' A vertical segment keeps slope N = 0, so it is matched only within DXP of Yclose
                ' rather than along its length.
                If Xclose <> Xfar Then
                    N = (Yfar - Yclose) / (Xfar - Xclose)
                End If
                ' Example: a segment from (0, 0) to (4, 2) gives N = 0.5. At Xcur = 2, Y = 1, and
                ' with DXP = 0.5 any Zcur from 0.5 to 1.5 selects the support.
                Y = Yclose + N * (Xcur - Xclose)
                If (Zcur <= Y + DXP And Zcur >= Y - DXP) Then
                    L = i
                    Exit For
                End If
            End If
        Next
        Return L
    End Function

    ''' <summary>
    ''' Returns the index of the first surcharge under the point, or -1. Surface surcharges go to
    ''' DetectSurfaceSurcharge, wall ones to DetectWallSurcharge, and those with neither flag to
    ''' DetectSurcharge. A surcharge with both flags is tried by both routines in that order. An
    ''' exception anywhere ends the scan with -1.
    ''' </summary>
    Public Function DetectSurcharges(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Xcur As Double, ByRef Zcur As Double) As Integer
        Dim i As Integer
        Dim L As Integer = -1
        Dim DETECTED As Boolean
        Try
            For i = 0 To DS.Surcharges.Count - 1
                If (DS.Surcharges(i).IsSurface = True) Then
                    DETECTED = DetectSurfaceSurcharge(DS.Surcharges(i), MyN, Xcur, Zcur, DS)
                    If (DETECTED = True) Then
                        L = i
                        Exit For
                    End If
                End If
                If (DS.Surcharges(i).IsOnWall = True) Then
                    DETECTED = DetectWallSurcharge(DS.Surcharges(i), MyN, Xcur, Zcur, DS)
                    If (DETECTED = True) Then
                        L = i
                        Exit For
                    End If
                End If
                If ((DS.Surcharges(i).IsOnWall = False) And (DS.Surcharges(i).IsSurface = False)) Then
                    DETECTED = DetectSurcharge(DS.Surcharges(i), MyN, Xcur, Zcur, DS)
                    If (DETECTED = True) Then
                        L = i
                        Exit For
                    End If
                End If
            Next i
        Catch ex As Exception
        End Try
        Return L
    End Function


    ''' <summary>
    ''' Returns the index of the first line load within the DetectLineLoad tolerance at stage MyN,
    ''' or -1; an exception ends the scan with -1.
    ''' </summary>
    Public Function DetectLineLoads(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Xcur As Double, ByRef Zcur As Double) As Integer
        If DS.LineLoads.Count = 0 Then Return -1
        Dim i As Integer
        Dim L As Integer = -1
        Dim DETECTED As Boolean
        Try
            For i = 0 To DS.LineLoads.Count - 1
                DETECTED = DetectLineLoad(DS.LineLoads(i), MyN, Xcur, Zcur, DS)
                If (DETECTED = True) Then
                    L = i
                    Exit For
                End If
            Next i
        Catch ex As Exception
        End Try
        Return L
    End Function

    ''' <summary>
    ''' Scans wall indices 0 through GetNumberOfWalls() and pairs each wall with its ground-water
    ''' data for stage MyN from DS.Water(i, MyN). The result is the index of the wall whose water
    ''' line was hit, not a water record index, or -1 on no hit or on an exception.
    ''' </summary>
    Public Function DetectWater(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Xcur As Double, ByRef Zcur As Double) As Integer
        Dim i As Integer
        Dim L As Integer = -1
        Dim DETECTED As Boolean
        Try
            For i = 0 To DS.GetNumberOfWalls()
                DETECTED = DetectGroundWater(DS.Water(i, MyN), DS.Staging(i).MyWall, MyN, Xcur, Zcur, DS)
                If (DETECTED = True) Then
                    L = i
                    Exit For
                End If
            Next i
        Catch ex As Exception
        End Try
        Return L
    End Function


    ''' <summary>
    ''' Collects every footing near the point into FACT and returns True if at least one was found.
    ''' A footing is considered only when the section plane, taken as DS.Staging(0).MyWall.Y, falls
    ''' inside a band around the footing's y. FACT is grown with ReDim Preserve for each hit and
    ''' left untouched when none is found. An exception stops the scan but keeps hits already
    ''' stored.
    ''' </summary>
    Public Function DetectFootings(ByRef FACT() As Integer, ByRef MyN As Integer, ByRef Xcur As Double, ByRef Zcur As Double, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean
        Dim i As Integer
        Dim DETECTED As Boolean = False
        Dim DETECTED1 As Boolean = False
        Dim FOOT As Integer = -1
        Dim ZF1, ZF2, BETA As Double
        If P3.Footings.Count = 0 Then Return DETECTED
        Try
            For i = 0 To P3.Footings.Count - 1
                BETA = P3.Footings(i).THETA * Math.PI / 180
                ' The half-extent across the section is the rotated footing's projected half-size
                ' times 1.5. By = 2, Bx = 4 and THETA = 0 give 1.5 * (1 + 0) = 1.5, so a footing
                ' at y = 10 is tested only when the section Y lies between 8.5 and 11.5.
                ZF1 = P3.Footings(i).y - 1.5 * (P3.Footings(i).By * 0.5 * Math.Cos(BETA) + P3.Footings(i).Bx * 0.5 * Math.Sin(BETA))
                ZF2 = P3.Footings(i).y + 1.5 * (P3.Footings(i).By * 0.5 * Math.Cos(BETA) + P3.Footings(i).Bx * 0.5 * Math.Sin(BETA))
                ' A section Y wholly on either side of the band skips this footing by jumping to
                ' the DCONT label on the Next.
                If (ZF1 < DS.Staging(0).MyWall.Y And ZF2 < DS.Staging(0).MyWall.Y) Then GoTo DCONT
                If (ZF1 > DS.Staging(0).MyWall.Y And ZF2 > DS.Staging(0).MyWall.Y) Then GoTo DCONT
                DETECTED1 = DetectFooting(P3.Footings(i), MyN, Xcur, Zcur, DS)
                If (DETECTED1 = True) Then
                    FOOT = FOOT + 1
                    ' FACT is ByRef, so each grown array replaces the caller's array.
                    ReDim Preserve FACT(FOOT)
                    FACT(FOOT) = i
                End If
DCONT:      Next i
        Catch ex As Exception

        End Try
        If FOOT >= 0 Then DETECTED = True
        Return DETECTED
    End Function

    ''' <summary>
    ''' Tests two boxes in the elevation view. The first is the footing pad, Bx wide centred on x
    ''' and T tall above z at the given stage; a hit there returns at once. The second is a narrow
    ''' stem UnitCF either side of x, reaching L above the same base.
    ''' </summary>
    Public Function DetectFooting(ByVal F As MOD_Footings.Footing, ByVal MyStage As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        Dim X1, X2, Y1, Y2, DX As Double
        Dim UnitCF As Double
        If DS.MyInfo.UnitSystem = 1 Then 'metric
            UnitCF = 1
        Else
            UnitCF = 0.5
        End If
        Dim DETECTED As Boolean = False
        X1 = F.x - F.Bx / 2
        X2 = F.x + F.Bx / 2
        Y1 = F.z(MyStage) + F.T
        Y2 = F.z(MyStage)
        If (X >= X1 And X <= X2) Then
            If (Y >= Y2 And Y <= Y1) Then
                DETECTED = True
                Return DETECTED
            End If
        End If
        ' The stem half-width is 1 with UnitSystem 1 and 0.5 otherwise; for x = 4 in metric the
        ' stem spans X from 3 to 5.
        DX = UnitCF
        X1 = F.x - DX
        X2 = F.x + DX
        Y1 = F.z(MyStage) + F.L
        Y2 = F.z(MyStage)
        If (X >= X1 And X <= X2) Then
            If (Y >= Y2 And Y <= Y1) Then
                DETECTED = True
            End If
        End If
        Return DETECTED
    End Function

    ''' <summary>
    ''' Tests whether the point lies near a surcharge that follows the ground surface between its
    ''' two end X values. It builds a polyline from the start point, every vertex of the stage's
    ''' left or right surface (chosen by IsAtLeft) whose X falls between the ends, and the end
    ''' point. It then checks the point against each segment in turn.
    ''' </summary>
    Public Function DetectSurfaceSurcharge(ByVal MySU As Surcharge, ByVal MyStage As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        Dim DXX, DX, Y1, Xstart, Xfinish, DYX As Double
        Dim z11 As Double, n1 As Integer
        Dim i, NoSurf As Integer
        Dim XQ(), YQ() As Double
        Dim REVERSETOX1 As Boolean = False
        Dim DETECTED As Boolean = False
        Dim DDX As Double = 1
        DXX = 1
        n1 = 20
        z11 = 8
        Dim WV As Boolean = False
        Dim j As Integer = 0

        If (MySU.IsSurface = True) Then
            With MySU
                ' When both ends share an X, X1 is moved DDX lower for the duration of the test
                ' and raised by DDX again just before returning.
                If (.x(0) = .x(1)) Then
                    .X1 = .x(1) - DDX
                    REVERSETOX1 = True
                End If
                ' Only a cursor X between the two ends is tested; otherwise the result stays
                ' False.
                If (.x(0) <= X And .x(1) >= X) Then
                    ReDim XQ(0)
                    ReDim YQ(0)
                    XQ(0) = MySU.x(0)
                    YQ(0) = MySU.z(0, MyStage)
                    If MySU.IsAtLeft = True Then
                        NoSurf = DS.Stages(MyStage).SurfaceL.GetUpperBound(0)
                        ' NoSurf is the upper bound, and the loop runs through NoSurf, so the last
                        ' vertex of the surface array is included.
                        For i = 0 To NoSurf
                            Xstart = DS.Stages(MyStage).SurfaceL(i).X
                            Y1 = DS.Stages(MyStage).SurfaceL(i).Y
                            If Xstart >= MySU.x(0) And Xstart <= MySU.x(1) Then
                                j = j + 1
                                ReDim Preserve XQ(j)
                                ReDim Preserve YQ(j)
                                XQ(j) = Xstart
                                YQ(j) = Y1
                            End If
                        Next
                    Else
                        NoSurf = DS.Stages(MyStage).SurfaceR.GetUpperBound(0)
                        For i = 0 To NoSurf
                            Xstart = DS.Stages(MyStage).SurfaceR(i).X
                            Y1 = DS.Stages(MyStage).SurfaceR(i).Y
                            If Xstart >= MySU.x(0) And Xstart <= MySU.x(1) Then
                                j = j + 1
                                ReDim Preserve XQ(j)
                                ReDim Preserve YQ(j)
                                XQ(j) = Xstart
                                YQ(j) = Y1

                            End If
                        Next
                    End If
                    ' The end point is appended last, so j ends as the index of the final polyline
                    ' point and the loop below walks j segments.
                    j = j + 1
                    ReDim Preserve XQ(j)
                    ReDim Preserve YQ(j)
                    XQ(j) = MySU.x(1)
                    YQ(j) = MySU.z(1, MyStage)

                    For i = 0 To j - 1
                        Try
                            ' A zero-width segment gets slope 0, making it a flat line at its
                            ' first point's elevation.
                            If XQ(i + 1) <> XQ(i) Then
                                DYX = (YQ(i + 1) - YQ(i)) / (XQ(i + 1) - XQ(i))
                            Else
                                DYX = 0
                            End If
                        Catch ex As Exception
                            DYX = 0
                        End Try

                        ' Example: points (0, 2), (5, 3) and (10, 3) with X = 2.5 give slope 0.2
                        ' on the first segment and DX = 2.5. With DXX = 1, any Y from 1.5 to 3.5
                        ' is a hit.
                        DX = YQ(i) + DYX * (X - XQ(i))
                        If Y <= DX + DXX And Y >= DX - DXX Then
                            DETECTED = True
                            Exit For
                        End If
                    Next

                End If
            End With
        End If
        If REVERSETOX1 = True Then
            With MySU
                .X1 = .X1 + DDX
            End With
        End If
        Return DETECTED
    End Function

    ''' <summary>
    ''' Tests a surcharge that has neither the surface nor the wall flag as one straight segment
    ''' between its two end points at the given stage. The vertical tolerance is 1, or 0.3 under
    ''' UnitSystem 2.
    ''' </summary>
    Public Function DetectSurcharge(ByVal MySU As Surcharge, ByVal MyStage As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        Dim DXX, DX, Y1, Y2, Xstart, Xfinish, DYX As Double
        Dim z11 As Double, z22 As Double, n1 As Integer, n2 As Integer
        Dim i, NoSurf As Integer
        Dim XQ(), YQ() As Double
        Dim REV As Boolean = False
        Dim UnitCF As Double = 1
        Dim DETECTED As Boolean = False
        Dim REVISED As Double = 0
        If DS.MyInfo.UnitSystem = 2 Then UnitCF = 0.3
        DXX = UnitCF
        n1 = 20
        z11 = 8
        n2 = n1
        z22 = z11
        Dim Y00 As Integer = 0.5
        If (MySU.IsSurface = False And MySU.IsOnWall = False) Then
            With MySU
                If (.x(0) <= X And .x(1) >= X) Then
                    ReDim XQ(1)
                    ReDim YQ(1)
                    XQ(0) = MySU.x(0)
                    YQ(0) = MySU.z(0, MyStage)
                    XQ(1) = MySU.x(1)
                    YQ(1) = MySU.z(1, MyStage)
                    i = 0
                    Try
                        If XQ(i + 1) <> XQ(i) Then
                            DYX = (YQ(i + 1) - YQ(i)) / (XQ(i + 1) - XQ(i))
                        Else
                            DYX = 0
                        End If
                    Catch ex As Exception
                        DYX = 0
                    End Try
                    ' Example: ends (0, 10) and (4, 12) with X = 1 give slope 0.5 and DX = 10.5;
                    ' under metric units Y from 9.5 to 11.5 is accepted.
                    DX = YQ(i) + DYX * (X - XQ(i))
                    If Y <= DX + DXX And Y >= DX - DXX Then
                        DETECTED = True

                    Else
                    End If
                Else
                End If
            End With
        Else
        End If
        Return DETECTED
    End Function


    ''' <summary>
    ''' Tests a surcharge applied on a wall. The cursor X must be within UnitCF of the surcharge's
    ''' first X (1, or 0.3 under UnitSystem 2). Y must lie between z(1) and z(0) at the stage, with
    ''' z(0) taken as the upper end and z(1) as the lower.
    ''' </summary>
    Public Function DetectWallSurcharge(ByVal MySU As Surcharge, ByVal MyStage As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        ' Returns False at once when the section has walls turned off.
        If DS.DontUseWalls = True Then Return False
        Dim DXX, DX, Y1, Y2, Xstart, Xfinish, DYX As Double
        Dim z11 As Double, z22 As Double, n1 As Integer, n2 As Integer
        Dim i, NoSurf As Integer
        Dim XQ(), YQ() As Double
        Dim REVERSETOX1 As Boolean = False
        Dim DETECTED As Boolean = False
        Dim UnitCF As Double = 1
        If DS.MyInfo.UnitSystem = 2 Then UnitCF = 0.3
        DXX = UnitCF
        n1 = 20
        z11 = 8
        n2 = n1
        z22 = z11
        Dim Y00 As Integer = 0.5
        Dim REVISED As Double = 0
        Dim j As Integer = 0
        If (MySU.IsOnWall = True) Then
            With MySU
                If (.x(0) <= X + UnitCF And .x(0) >= X - UnitCF) Then
                    ReDim XQ(0)
                    ReDim YQ(0)
                    XQ(0) = MySU.x(0)
                    YQ(0) = MySU.z(0, MyStage)
                    j = j + 1
                    ReDim Preserve XQ(j)
                    ReDim Preserve YQ(j)
                    XQ(j) = MySU.x(1)
                    YQ(j) = MySU.z(1, MyStage)

                    If (Y <= .z(0, MyStage) And Y >= .z(1, MyStage)) Then
                        DETECTED = True
                    Else
                    End If
                Else
                End If
            End With
        Else
        End If
        Return DETECTED
    End Function

    ''' <summary>
    ''' Tests a small square around the load's application point: Zmin holds the load's X and Zmax
    ''' its elevation at the stage. The half-size DX is 6 divided by the smaller graph scale, with
    ''' that scale floored at 1. With ScaleX = 30 and ScaleY = 20, DX = 0.3; any scale below 1 gives
    ''' DX = 6.
    ''' </summary>
    Public Function DetectLineLoad(ByVal MyL As LineLoad, ByRef MyStage As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        Dim DX As Double = 6 / Math.Max(Math.Min(DS.GlobalXY.ScaleY, DS.GlobalXY.ScaleX), 1)
        Dim Zmax, Zmin As Double
        Dim DETECTED As Boolean = False

        Zmax = MyL.Z(MyStage)
        Zmin = MyL.X
        If (X <= Zmin + DX And X >= Zmin - DX) Then
            If (Y >= Zmax - DX And Y <= Zmax + DX) Then
                DETECTED = True
            End If
        End If

        Return DETECTED
    End Function

    ''' <summary>
    ''' Returns the index of the first left-surface vertex of the stage within DX of the point in
    ''' both directions, or -1. DX follows the same 6 / scale rule as DetectLineLoad.
    ''' </summary>
    Public Function DetectStagePointL(ByRef MyST As Stage, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Integer
        Dim DX As Double = 1
        DX = 6 / Math.Max(Math.Min(DS.GlobalXY.ScaleY, DS.GlobalXY.ScaleX), 1)
        Dim i As Integer
        Dim ID = -1
        Dim N As Integer = MyST.SurfaceL.GetUpperBound(0)

        For i = 0 To N
            If (Y >= MyST.SurfaceL(i).Y - DX And Y <= MyST.SurfaceL(i).Y + DX) Then
                If (X >= MyST.SurfaceL(i).X - DX And X <= MyST.SurfaceL(i).X + DX) Then
                    ID = i
                    Exit For
                End If
            End If
        Next
        Return ID
    End Function
    ''' <summary>
    ''' Same search as DetectStagePointL, but over the stage's right-surface vertices.
    ''' </summary>
    Public Function DetectStagePointR(ByRef MyST As Stage, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Integer
        Dim DX As Double = 1
        DX = 6 / Math.Max(Math.Min(DS.GlobalXY.ScaleY, DS.GlobalXY.ScaleX), 1)
        Dim i As Integer
        Dim ID = -1
        Dim N As Integer = MyST.SurfaceR.GetUpperBound(0)

        For i = 0 To N
            If (Y >= MyST.SurfaceR(i).Y - DX And Y <= MyST.SurfaceR(i).Y + DX) Then
                If (X >= MyST.SurfaceR(i).X - DX And X <= MyST.SurfaceR(i).X + DX) Then
                    ID = i
                    Exit For
                End If
            End If
        Next
        Return ID
    End Function

    ''' <summary>
    ''' Checks the two water lines on either side of the wall, each within the scale-based DX. Left
    ''' of the wall's X the point is compared with Z; right of X + W() it is compared with Zexc. A
    ''' point between the wall faces never matches.
    ''' </summary>
    Public Function DetectGroundWater(ByRef MyW As GroundWaterStageData, ByRef MyWL As WallInstance, ByVal MyN As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        Dim DX As Double = 1
        DX = 6 / Math.Max(Math.Min(DS.GlobalXY.ScaleY, DS.GlobalXY.ScaleX), 1)
        Dim Zmax, Zmin, Xw1 As Double
        Dim DETECTED As Boolean = False
        If (X < MyWL.X And Y <= MyW.Z + DX And Y >= MyW.Z - DX) Then
            DETECTED = True
            Return DETECTED
        End If

        If (X > MyWL.X + MyWL.W() And Y <= MyW.Zexc + DX And Y >= MyW.Zexc - DX) Then
            DETECTED = True
            Return DETECTED
        End If

        Return DETECTED
    End Function


    ''' <summary>
    ''' Tests the point against a building's box in the elevation view: X from X0 - Xwidth to X0,
    ''' and Z from GradeEL - Hb up to GradeEL + H. The building is considered only when the section
    ''' coordinate Y falls inside a band of Y0 ± 1.25 * (Xwidth * sin + Ywidth * cos) of its
    ''' rotation.
    ''' </summary>
    Public Function DetectBuilding(ByRef B As Building, ByRef MyN As Integer,
             ByRef X As Double, ByRef Z As Double, ByRef Y As Double) As Boolean
        Dim DETECTED As Boolean = False
        Dim X1, X2, Z1, Z2 As Double
        X1 = B.X0 - B.Xwidth
        Z1 = B.GradeEL - B.Hb
        Z2 = B.GradeEL + B.H
        X2 = B.X0
        Dim THETA = B.THETA * Math.PI / 180
        ' Example: Xwidth = 10, Ywidth = 8 and THETA = 0 give 1.25 * 8 = 10, so a building at Y0 =
        ' 50 is tested for section Y from 40 to 60.
        Dim Y1 As Double = B.Y0 - 1.25 * (B.Xwidth * Math.Sin(THETA) + B.Ywidth * Math.Cos(THETA))
        Dim Y2 As Double = B.Y0 + 1.25 * (B.Xwidth * Math.Sin(THETA) + B.Ywidth * Math.Cos(THETA))
        ' The swap keeps Y1 <= Y2 when the rotated extent is negative, as with THETA = 180.
        If (Y1 > Y2) Then
            SwapValues(Y1, Y2)

        End If
        ' A section Y outside the band jumps to CONT and returns False.
        If (Y1 < Y And Y2 < Y) Then GoTo CONT
        If (Y1 > Y And Y2 > Y) Then GoTo CONT
        If (X >= X1 And X <= X2) Then
            If (Z >= Z1 And Z <= Z2) Then
                DETECTED = True
            End If
        End If
CONT:   Return DETECTED
    End Function

    ''' <summary>
    ''' Collects the indices of all buildings hit at section position Ysection into L, growing it
    ''' with ReDim Preserve, and returns True if any matched. With no hits, L is left as passed in.
    ''' </summary>
    Public Function DetectBuildings(ByRef MyN As Integer, ByRef B As List(Of Building), ByRef X As Double, ByRef Z As Double, ByRef L() As Integer, ByRef Ysection As Double) As Boolean
        Dim DETECTED As Boolean = False
        Dim i As Integer
        Dim NoB As Integer = B.Count - 1
        Dim LL As Integer = -1
        Dim DM As Boolean
        For i = 0 To NoB
            DM = DetectBuilding(B(i), MyN, X, Z, Ysection)
            If (DM = True) Then
                LL = LL + 1
                ReDim Preserve L(LL)
                L(LL) = i
                DETECTED = True
            End If
        Next
        Return DETECTED
    End Function

    ''' <summary>
    ''' Square hit test of (X, Y) against (Xp, Yp), with half-size 6 divided by the smaller scale of
    ''' MyG, that scale floored at 1.
    ''' </summary>
    Public Function DetectPoint(ByRef X As Double, ByRef Y As Double, ByRef Xp As Double, ByRef Yp As Double, ByRef MyG As GraphSetting) As Boolean
        Dim DX As Double = 1
        DX = 6 / Math.Max(Math.Min(MyG.ScaleY, MyG.ScaleX), 1)
        Dim DETECTED As Boolean = False
        If (Y >= Yp - DX And Y <= Yp + DX) Then
            If (X >= Xp - DX And X <= Xp + DX) Then
                DETECTED = True

            Else
            End If
        Else
        End If
        Return DETECTED
    End Function

    ''' <summary>
    ''' Same square test as DetectLineLoad, but the moment load's Z is a single value rather than
    ''' one per stage, so MyStage does not affect the result.
    ''' </summary>
    Public Function DetectMomentLoad(ByVal MyL As MomentLoad, ByRef MyStage As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        Dim DX As Double = 6 / Math.Max(Math.Min(DS.GlobalXY.ScaleY, DS.GlobalXY.ScaleX), 1)
        Dim Zmax, Zmin As Double
        Dim DETECTED As Boolean = False

        Zmax = MyL.Z
        Zmin = MyL.X
        If (X <= Zmin + DX And X >= Zmin - DX) Then
            If (Y >= Zmax - DX And Y <= Zmax + DX) Then
                DETECTED = True
            End If
        End If
        Return DETECTED
    End Function


    ''' <summary>
    ''' Same square test for a prescribed load, using its single X and Z.
    ''' </summary>
    Public Function DetectPrescribedLoad(ByVal MyL As MOD_PrescribedConditions.PrescribedLoad, ByRef MyStage As Integer, ByVal X As Double, ByVal Y As Double, ByRef DS As DesignSection) As Boolean
        Dim DX As Double = 6 / Math.Max(Math.Min(DS.GlobalXY.ScaleY, DS.GlobalXY.ScaleX), 1)
        Dim Zmax, Zmin As Double
        Dim DETECTED As Boolean = False

        Zmax = MyL.Z
        Zmin = MyL.X
        If (X <= Zmin + DX And X >= Zmin - DX) Then
            If (Y >= Zmax - DX And Y <= Zmax + DX) Then
                DETECTED = True
            End If
        End If
        Return DETECTED
    End Function

    ''' <summary>
    ''' Carries out a context command on an item picked in the view. CommandType 3 opens the edit
    ''' form for ItemType, 10 deletes after confirmation, and any other value is an activation
    ''' command passed to Handle_ItemOptions. Every branch first writes a backup of Project3D. A VB
    ''' Case with no body does nothing and does not fall through, so listed types with empty bodies,
    ''' such as 12 to 15, are ignored. Any exception is swallowed and ends the command.
    ''' </summary>
    Public Sub Handle_ItemContextCommand(ByVal ItemType As Integer, ByVal ItemIndex As Integer, ByRef CommandType As Integer, ByRef MyN As Integer, ByRef nStageMax As Integer, ByRef DS As DesignSection, ByVal SubItemIndex As Integer, ByRef P3 As Project3D_Deep)
        Try
            Select Case CommandType
                Case 3 'alteration
                    MyBackUp.BackUpProject(Project3D, 1, Nothing)
                    Select Case ItemType
                        Case 0 ' line load
                            Dim MyDS = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim LOADform As New FRM_EditLineLoad(ItemIndex, MyN, MyDS)
                            ' UpdateGenTreeNow is raised only when the form's GetValues returns
                            ' True, so a cancelled edit leaves the tree flag as it was.
                            If LOADform.GetValues = True Then
                                UpdateGenTreeNow = True
                            End If
                        Case 1 ' vehicles
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, ND)
                            Dim CARform As New FRM_Vehicles(ItemIndex, MyN)
                            If CARform.GetVals = True Then
                                UpdateGenTreeNow = True
                            End If
                        Case 2 ' surcharges
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, ND)
                            Dim Suform As New FRM_AreaSurcharge(ItemIndex, MyN)
                            If Suform.GetVals = True Then
                                UpdateGenTreeNow = True
                            End If
                        Case 3
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, ND)
                            Dim Snail As New FRM_SoilNail(ItemIndex, MyN, nDesignSection, False)
                            If Snail.GetValues = True Then
                                UpdateGenTreeNow = True
                            End If
                        Case 4 'WALL ELEMENT EDIT

                            ' The wall edit goes through DeepCommandCenter, which receives
                            ' UpdateGenTreeNow itself rather than having it set here.
                            DeepCommandCenter.LaunchEditWallForm(Project3D, nDesignSection, P3.DesignSections, ItemIndex, UpdateGenTreeNow, True, True)

                        Case 5
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim WallElement As New FRM_QuickWall(ND, ItemIndex, False, False)
                            If WallElement.Getvalues = True Then
                                UpdateGenTreeNow = True
                            End If
                            WallElement.Dispose()
                        Case 6
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim SoilNail As New FRM_SoilNailFacing(ItemIndex, MyN, ND, False)

                            If SoilNail.GetVals = True Then
                                UpdateGenTreeNow = True
                            End If
                            SoilNail.Dispose()
                        Case 7
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim SoilReinforce As New FRM_Soil_Reinforcement(ItemIndex, MyN, ND, False)
                            If SoilReinforce.GetValues = True Then
                                UpdateGenTreeNow = True
                            End If
                            SoilReinforce.Dispose()
                        Case 8
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim MomentLoad As New FRM_MomentLoad(ItemIndex, MyN, nDesignSection)
                            If MomentLoad.GetValues = True Then
                                UpdateGenTreeNow = True
                            End If
                            MomentLoad.Dispose()
                        Case 9
                            Dim ND As Integer
                            ND = GetMyDSparent(P3.DesignSections, ND)
                            Dim MSEwall As New FRM_MseWall(ItemIndex)
                            If MSEwall.GetValues = True Then
                                UpdateGenTreeNow = True
                            End If
                            MSEwall.Dispose()
                        Case 10
                            Dim ND As Integer = GetMyDSparent(P3.DesignSections, nDesignSection)
                            ' The form is given the load's current wall index and elevation read
                            ' from DS, so ItemIndex must be valid in DS.PrescribedLoads.
                            Dim MyForm As New FRM_Prescribed(ItemIndex, MyN, DS.PrescribedLoads(ItemIndex).WallIndex, DS.PrescribedLoads(ItemIndex).Z, ND)
                            If MyForm.getValues = True Then
                                UpdateGenTreeNow = True
                            End If
                            MyForm.Dispose()
                        Case 11
                            Dim ND As Integer = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim MyForm As New FRM_HeelBlocks(DS.HeelBlocks(ItemIndex), ND, MyN, ItemIndex)
                            If MyForm.GetVals = True Then
                                UpdateGenTreeNow = True

                            End If
                            MyForm.Dispose()
                        Case 12
                        Case 13
                        Case 14
                        Case 15
                        Case 16
                            Dim ND As Integer = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim MyForm As New FRM_TrainForm(DS.Trains(ItemIndex), nDesignSection)
                            If MyForm.getVals = True Then
                                UpdateGenTreeNow = True
                            End If
                            MyForm.Dispose()
                        Case 17
                            Dim ND As Integer = GetMyDSparent(P3.DesignSections, nDesignSection)
                            ' Tunnel edits take the instance from the section found by
                            ' GetMyDSparent rather than from DS.
                            Dim MyForm As New FRM_TunnelInstance(P3.DesignSections(ND).TunnelInstances(ItemIndex), MyN)
                            If MyForm.GetVals = True Then
                                UpdateGenTreeNow = True
                            End If
                            MyForm.Dispose()
                        Case 18
                        Case 19
                        Case 20
                        Case 21
                        Case 22
                        Case 23
                        Case 24
                            Dim ND As Integer = GetMyDSparent(P3.DesignSections, nDesignSection)
                            Dim MyForm As New FRM_SubwayLineEditor(P3.DesignSections(ND).HydFractureLines(ItemIndex), -1)
                            If MyForm.GetVals = True Then
                                UpdateGenTreeNow = True
                            End If
                            MyForm.Dispose()
                    End Select
                Case 10  'delete item
                    MyBackUp.BackUpProject(Project3D, 1, Nothing)
                    Dim STRE As String = "This action will permanently delete the selected "
                    Dim ND As Integer = GetMyDSparent(P3.DesignSections, nDesignSection)
                    Select Case ItemType
                        Case 0
                        Case 5
                            STRE = STRE & " wall and attached items. Do you want to proceed?"
                            ' Walls are looped elsewhere from 0 through GetNumberOfWalls(), so 0
                            ' here means only the wall at index 0 remains, and deletion is
                            ' refused.
                            If (DS.GetNumberOfWalls() = 0) Then
                                MsgBox("Cannot delete wall. Model must have atleast one wall.", , MyProgName & ":  Warning.")
                                Exit Select
                            End If
                            ' Only a Yes answer deletes; No and Cancel leave the model unchanged.
                            If (MsgBox(STRE, vbYesNoCancel, MyProgName & ":  Warning")) = vbYes Then
                                DeepCommandCenter.DELETE_WALL(ItemIndex, P3.DesignSections(ND), ND, P3)
                                ' ExamineAllLinks runs after wall, train, tunnel, layer zone and
                                ' stone column deletions. The refinement zone and pipeline
                                ' branches below do not call it.
                                ExamineAllLinks(ND, P3.DesignSections)
                            End If
                        Case 16
                            STRE = STRE & " train-tracks. Do you want to proceed?"
                            If (MsgBox(STRE, vbYesNoCancel, MyProgName & ":  Warning")) = vbYes Then
                                P3.DesignSections(ND).Trains.RemoveAt(ItemIndex)
                                ExamineAllLinks(ND, P3.DesignSections)
                            End If
                        Case 17
                            STRE = STRE & " tunnel. Do you want to proceed?"
                            If (MsgBox(STRE, vbYesNoCancel, MyProgName & ":  Warning")) = vbYes Then
                                ' Connected items are removed by the tunnel's Tag before RemoveAt,
                                ' while ItemIndex still points at that tunnel.
                                P3.DesignSections(ND).RemoveItemsConnectedToTunnelInstance(P3.DesignSections(ND).TunnelInstances(ItemIndex).Tag)
                                P3.DesignSections(ND).TunnelInstances.RemoveAt(ItemIndex)
                                ExamineAllLinks(ND, P3.DesignSections)
                            End If
                        Case 18
                        Case 19
                            STRE = STRE & " layer zone. Do you want to proceed?"
                            If (MsgBox(STRE, vbYesNoCancel, MyProgName & ":  Warning")) = vbYes Then
                                P3.DesignSections(ND).SoilZones.RemoveAt(ItemIndex)
                                ExamineAllLinks(ND, P3.DesignSections)
                            End If
                        Case 20
                        Case 21
                        Case 22 'stone column
                            STRE = STRE & " stone column. Do you want to proceed?"
                            If (MsgBox(STRE, vbYesNoCancel, MyProgName & ":  Warning")) = vbYes Then
                                P3.DesignSections(ND).StoneColumns.RemoveAt(ItemIndex)
                                ExamineAllLinks(ND, P3.DesignSections)
                            End If
                        Case 23 'refinement zone
                            STRE = STRE & " mesh refinement zone. Do you want to proceed?"
                            If (MsgBox(STRE, vbYesNoCancel, MyProgName & ":  Warning")) = vbYes Then
                                P3.DesignSections(ND).MeshRefinements.RemoveAt(ItemIndex)
                            End If
                        Case 24 'subway line
                            STRE = STRE & " pipeline. Do you want to proceed?"
                            If (MsgBox(STRE, vbYesNoCancel, MyProgName & ":  Warning")) = vbYes Then
                                P3.DesignSections(ND).HydFractureLines.RemoveAt(ItemIndex)
                            End If
                    End Select
                Case Else  ' item state options
                    ' Types 12 to 15, 18, 20, 21 and 23 have empty bodies and change nothing.
                    ' Tunnels use their own Handle_ItemOptions with SubItemIndex, and the rest go
                    ' to the overload matching the entry's type.
                    MyBackUp.BackUpProject(Project3D, 1, Nothing)
                    Select Case ItemType
                        Case 0
                            Handle_ItemOptions(P3.PointLoads(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 1
                            Handle_ItemOptions(P3.Vehicles(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 2
                            Handle_ItemOptions(P3.UniformAreaSurcharges(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 3
                            Handle_ItemOptions(DS.SoilNails(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 4
                            Handle_ItemOptions(DS.WallElements(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 5  'WALL PROPERTY
                            Handle_ItemOptions(DS.Staging(ItemIndex).S, CommandType, MyN, nStageMax, ItemIndex)
                        Case 6
                            Handle_ItemOptions(DS.SoilNailFacings(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 7
                            Handle_ItemOptions(DS.SoilReinforcements(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 8
                            Handle_ItemOptions(DS.MomentLoads(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 9
                            Handle_ItemOptions(DS.MSEwalls(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 10
                            Handle_ItemOptions(DS.PrescribedLoads(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 11
                            Handle_ItemOptions(DS.HeelBlocks(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 12
                        Case 13
                        Case 14
                        Case 15
                        Case 16
                            Handle_ItemOptions(DS.Trains(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 17
                            DS.TunnelInstances(ItemIndex).Handle_ItemOptions(CommandType, MyN, nStageMax, SubItemIndex)
                        Case 18
                        Case 19
                            Handle_ItemOptions(DS.SoilZones(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                        Case 20
                        Case 21
                        Case 22
                            Handle_ItemOptions(DS.StoneColumns(ItemIndex).MyZone, CommandType, MyN, nStageMax, ItemIndex)
                        Case 23
                        Case 24
                            Handle_ItemOptions(DS.HydFractureLines(ItemIndex), CommandType, MyN, nStageMax, ItemIndex)
                    End Select
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Applies an activation command through late binding to any object whose IsActive is an array
    ''' or a list. The last stage index nmax is read as the array's upper bound, or Count - 1 if
    ''' that fails, and stays 0 if both fail. N is the current stage clamped to nmax. Commands 1 and
    ''' 2 set stage N, 4 and 5 set N through nmax, 6 and 7 set 0 through N, and 8 and 9 set every
    ''' stage; 3 calls LaunchEdit. MyNmax is not read.
    ''' </summary>
    Public Sub Handle_ItemOptions(ByRef O As Object, ByRef CommandType As Integer, ByRef MyN1 As Integer, ByRef MyNmax As Integer, ByRef ItemIndex As Integer)
        Dim j, nmax As Integer
        Try
            Try
                nmax = O.IsActive.getUpperBound(0)
            Catch ex As Exception
                Try
                    nmax = O.IsActive.Count - 1
                Catch ex2 As Exception

                End Try

            End Try
            ' Example: with IsActive holding 6 entries, nmax = 5 and a current stage of 7 clamps
            ' to N = 5. Command 4 then activates only stage 5, while command 6 activates stages 0
            ' to 5.
            Dim N As Integer = Math.Min(MyN1, nmax)
            Select Case CommandType

                Case 1
                    O.IsActive(N) = True
                Case 2
                    O.IsActive(N) = False
                Case 3
                    O.LaunchEdit(ItemIndex)
                Case 4
                    For j = N To nmax
                        O.IsActive(j) = True
                    Next
                Case 5
                    For j = N To nmax
                        O.IsActive(j) = False
                    Next
                Case 6
                    For j = 0 To N
                        O.IsActive(j) = True
                    Next
                Case 7
                    For j = 0 To N
                        O.IsActive(j) = False
                    Next
                Case 8
                    N = nmax
                    For j = 0 To N
                        O.IsActive(j) = True
                    Next
                Case 9
                    N = nmax
                    For j = 0 To N
                        O.IsActive(j) = False
                    Next
            End Select
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Same commands for a list of stages, switching each stage's BaseWallIsActive flag instead of
    ''' an IsActive entry. nmax is the list's last index, and command 3 does nothing.
    ''' </summary>
    Public Sub Handle_ItemOptions(ByRef O As List(Of Stage), ByRef CommandType As Integer, ByRef MyN1 As Integer, ByRef MyNmax As Integer, ByRef ItemIndex As Integer)
        Try
            Dim j, nmax As Integer
            nmax = O.Count - 1
            Dim N As Integer = Math.Min(MyN1, nmax)
            Select Case CommandType

                Case 1
                    O(N).BaseWallIsActive = True
                Case 2
                    O(N).BaseWallIsActive = False
                Case 3
                Case 4
                    For j = N To nmax
                        O(j).BaseWallIsActive = True
                    Next
                Case 5
                    For j = N To nmax
                        O(j).BaseWallIsActive = False
                    Next
                Case 6
                    For j = 0 To N
                        O(j).BaseWallIsActive = True
                    Next
                Case 7
                    For j = 0 To N
                        O(j).BaseWallIsActive = False
                    Next
                Case 8
                    N = nmax
                    For j = 0 To N
                        O(j).BaseWallIsActive = True
                    Next
                Case 9
                    N = nmax
                    For j = 0 To N
                        O(j).BaseWallIsActive = False
                    Next
            End Select
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Same commands for a SubwayAlignment, delegating to its StageManager with the current stage
    ''' j; commands 6 and 7 pass 0 as the first stage. No clamping is done here, so stage range
    ''' handling is left to StageManager.
    ''' </summary>
    Public Sub Handle_ItemOptions(ByRef O As SubwayAlignment, ByRef CommandType As Integer, ByRef MyN1 As Integer, ByRef MyNmax As Integer, ByRef ItemIndex As Integer)
        Try
            Dim j As Integer
            j = MyN1
            Dim nmax As Integer
            nmax = MyNmax
            Select Case CommandType

                Case 1
                    O.StageManager.SetActiveOnStage(j, True)
                Case 2
                    O.StageManager.SetActiveOnStage(j, False)
                Case 3
                Case 4
                    O.StageManager.ActivateFromStage(j)
                Case 5
                    O.StageManager.DeactivateFromStage(j)
                Case 6
                    O.StageManager.ActivateToStage(0, j)
                Case 7
                    O.StageManager.DeactivateToStage(0, j)
                Case 8
                    O.StageManager.SetActiveAll(True)
                Case 9
                    O.StageManager.SetActiveAll(False)
            End Select
        Catch ex As Exception
        End Try

    End Sub




End Module
End Namespace
