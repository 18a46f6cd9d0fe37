' Computes pore-water pressures on and around a retaining wall for construction stage MyN. Node
' profiles are written into column MyN of the WallResults arrays WpresL and WpresR, either from a
' hydrostatic profile reshaped for unequal water levels or from user pressure polylines. Point
' queries go through Water_UatXYZ, which dispatches on the stage's water mode to a hydrostatic,
' flow-net or custom-polyline value, with pore-pressure lines taking precedence. Water_LineF
' integrates those point values along a segment, and the Water_EL overloads return the water
' elevation that applies at a given X.
Namespace DEEPEX2014
Partial Module MODwater

#Region "Water Balance"
    ''' <summary>
    ''' Starts from the hydrostatic profile. When the two water levels differ, it scales down the
    ''' high-side pressures and redraws both profiles below the water levels as straight lines aimed
    ''' at the mean toe pressure. Node indices grow with depth, as the index comparisons below rely
    ''' on.
    ''' </summary>
    Public Sub Water_Balanced1D_WithWallThickness(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MyGWT As GroundWaterStageData, ByRef DS As DesignSection, ByRef MyScratch As ScratchWriter)
        Dim tWaterL As Double
        Dim tWaterR As Double
        Dim i As Integer
        Dim iL As Integer, iR As Integer
        Dim WallThick As Double
        Dim pL As Double
        Dim pR As Double
        Dim iStart As Integer
        Dim CF As Double
        Dim Akh As Double


        ' Wall thickness is the gap between the last point of the left surface and the first point
        ' of the right surface.
        WallThick = MyST.SurfaceR(0).X - MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
        ' Z serves as the left-side level and Zexc as the right-side level.
        tWaterL = MyGWT.Z
        tWaterR = MyGWT.Zexc

        'do a normal balanced pressure
        Water_Hydrostatic(MyN, MyW, MyST, MyGWT, DS, MyScratch)

        'return if there is no water anywhere
        If tWaterL <= MyST.WallBottomActive And tWaterR <= MyST.WallBottomActive Then
            ' With both levels at or below the active wall bottom, the hydrostatic result stands.
            Exit Sub
        End If
        ' Equal levels leave the hydrostatic profile unchanged.
        If tWaterL = tWaterR Then Exit Sub



        'locate
        '-----------------------------------------
        i = Find_iAtEL(MyW, MyST.WallBottomActive)

        ' Each side's water node is at the water level clamped between the wall bottom and that
        ' side's ground elevation at the wall face, so water above ground starts at the surface
        ' node.
        iL = Find_iAtEL(MyW, Math.Min(MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y, Math.Max(tWaterL, MyST.WallBottomActive)))
        iR = Find_iAtEL(MyW, Math.Min(MyST.SurfaceR(0).Y, Math.Max(tWaterR, MyST.WallBottomActive)))
        pL = MyW.WpresL(iL, MyN)
        pR = MyW.WpresR(iR, MyN)
        ' Akh is the mean of both hydrostatic pressures at the wall-bottom node, read before any
        ' scaling; both straight-line fills below aim at it.
        Akh = 0.5 * (MyW.WpresL(i, MyN) + MyW.WpresR(i, MyN))
        ' iStart still holds its default of zero here, so these calls only keep the indices
        ' non-negative.
        iL = Math.Max(iL, iStart)
        iR = Math.Max(iR, iStart)



        'apply scaled water forces
        '--------------------------------------------
        If tWaterL > tWaterR Then
            ' iL becomes the deeper of the two water nodes, so left pressures are scaled from the
            ' left water node down to the right water level.
            iL = Math.Max(iL, iR)
            Dim iTop As Integer = Find_iAtEL(MyW, Math.Min(MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y, Math.Max(tWaterL, MyST.WallBottomActive)))
            Dim dH1 As Double = MyW.RES.EL(iTop) - MyW.RES.EL(iR)
            Dim DW As Double = tWaterR - MyST.WallBottomActive
            ' Example with left level 10, right level 6, wall bottom 0, thickness 1 and nodes at
            ' those elevations: DW = 6, dH1 = 4, CF = 13/17 ≈ 0.76. CF approaches 1 as dH1 shrinks
            ' against the path 2·DW + thickness.
            CF = (2 * DW + WallThick) / (dH1 + 2 * DW + WallThick)
            For k As Integer = iTop To iL
                MyW.WpresL(k, MyN) *= CF
            Next k
        ElseIf (tWaterL < tWaterR) Then
            ' Mirror of the left case: right pressures are scaled from the right water node down
            ' to the left water level.
            iR = Math.Max(iL, iR)
            Dim iTop As Integer = Find_iAtEL(MyW, Math.Min(MyST.SurfaceR(0).Y, Math.Max(tWaterR, MyST.WallBottomActive)))
            Dim dH1 As Double = MyW.RES.EL(iTop) - MyW.RES.EL(iL)
            Dim DW As Double = tWaterL - MyST.WallBottomActive
            CF = (2 * DW + WallThick) / (dH1 + 2 * DW + WallThick)
            For k As Integer = iTop To iR
                MyW.WpresR(k, MyN) *= CF
            Next k
        End If


        'fill in triangles with straight lines
        '---------------------------------------------------------------
        If iL < i Then

            'left side
            CF = (Akh - MyW.WpresL(iL, MyN)) / (0.5 * WallThick + MyW.RES.EL(iL) - MyST.WallBottomActive)

            ' CF is the slope of a line from the node-iL pressure that reaches Akh at half the
            ' wall thickness below the wall bottom. Example: 40 at EL 6, bottom 0, thickness 1,
            ' Akh 70 gives CF = 30/6.5 ≈ 4.62 and about 67.7 at the bottom node.
            For iStart = iL + 1 To i
                MyW.WpresL(iStart, MyN) = MyW.WpresL(iL, MyN) + CF * (MyW.RES.EL(iL) - MyW.RES.EL(iStart))
            Next

        End If 'left side triangle
        '-----------------------------------------------
        If iR < i Then

            'right side
            CF = (Akh - MyW.WpresR(iR, MyN)) / (0.5 * WallThick + MyW.RES.EL(iR) - MyST.WallBottomActive)

            ' Same straight-line fill for the right side, starting at iR.
            For iStart = iR + 1 To i
                MyW.WpresR(iStart, MyN) = MyW.WpresR(iR, MyN) + CF * (MyW.RES.EL(iR) - MyW.RES.EL(iStart))
            Next

        End If 'right side triangle

        '------------------------------------------------------------


    End Sub

#End Region

    ''' <summary>
    ''' Interpolates polylines UPRESSL and UPRESSR (points with elevation Y and pressure P, ordered
    ''' downward) at every wall node. It then copies the results into column MyN of WpresL and
    ''' WpresR.
    ''' </summary>
    Public Sub Water_Custom(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyScratch As ScratchWriter)
        Dim i As Integer, j As Integer
        Dim N As Integer
        N = MyW.Nd
        Dim iTR As Integer, iTL As Integer
        Dim Pt As Double



        ' Upper bound zero means a single-point profile, handled separately below.
        iTL = ST.UPRESSL.Y.GetUpperBound(0)
        iTR = ST.UPRESSR.Y.GetUpperBound(0)

        Dim DY As Double
        ' These arrays start at zero, so any node no rule reaches ends with zero pressure.
        Dim uL(N) As Double
        Dim uR(N) As Double

        'left first
        '---------------------------------------------------------------
        If iTL > 0 Then
            For j = 0 To iTL - 1

                ' Only segments whose second point is strictly lower are interpolated; segments
                ' that rise are skipped.
                If ST.UPRESSL.Y(j + 1) < ST.UPRESSL.Y(j) Then
                    'increasing pressures with EL
                    Try
                        ' Example: Y 10 to 4 with P 0 to 60 gives DY = 60/(4−10) = −10, so a node
                        ' at EL 7 gets 0 + (−10)(7−10) = 30.
                        DY = (ST.UPRESSL.P(j + 1) - ST.UPRESSL.P(j)) / (ST.UPRESSL.Y(j + 1) - ST.UPRESSL.Y(j))
                    Catch ex As Exception
                        'do nothing
                    End Try
                    For i = 0 To MyW.Nd
                        ' Both segment ends are included, so a shared point is written by two
                        ' adjacent segments with the same value.
                        If MyW.RES.EL(i) <= ST.UPRESSL.Y(j) And MyW.RES.EL(i) >= ST.UPRESSL.Y(j + 1) Then
                            Pt = ST.UPRESSL.P(j) + DY * (MyW.RES.EL(i) - ST.UPRESSL.Y(j))
                            uL(i) = Pt

                        End If
                        ' The early exit relies on node elevations falling with index: once a node
                        ' is below the segment's lower end, no later node can lie on it.
                        If MyW.RES.EL(i) < ST.UPRESSL.Y(j + 1) Then Exit For

                        'loop to the next node that has an elevation that is less than this one
                    Next
                ElseIf ST.UPRESSL.Y(j) = ST.UPRESSL.Y(j + 1) Then
                    'interpolate as a horizontal line
                    For i = 0 To MyW.Nd - 1

                        ' A flat segment sets P(j) on the one node whose interval from EL(i+1)
                        ' (exclusive) up to EL(i) contains the level.
                        If ST.UPRESSL.Y(j) <= MyW.RES.EL(i) And ST.UPRESSL.Y(j) > MyW.RES.EL(i + 1) Then

                            uL(i) = ST.UPRESSL.P(j)
                        End If

                    Next
                End If 'increasing or flat

            Next j 'that section
            ' Nodes above the first point or below the last point take the end pressures,
            ' overriding nothing inside the range.
            For i = 0 To MyW.Nd
                If (MyW.RES.EL(i) > ST.UPRESSL.Y(0)) Then
                    'assign at top or above
                    uL(i) = ST.UPRESSL.P(0)
                ElseIf (MyW.RES.EL(i) < ST.UPRESSL.Y(iTL)) Then
                    'assign at bottom or below
                    uL(i) = ST.UPRESSL.P(iTL)
                End If
            Next
        ElseIf iTL = 0 Then
            ' Single point: nodes at or below its level get P(0), and nodes above stay zero.
            Pt = ST.UPRESSL.P(0)
            For i = 0 To MyW.Nd
                If (MyW.RES.EL(i) < ST.UPRESSL.Y(0)) Then
                    uL(i) = Pt
                End If
                If MyW.RES.EL(i) = ST.UPRESSL.Y(0) Then
                    uL(i) = Pt
                End If
            Next
        End If


        'fill in transfer of water to global arrays
        '----------------------------------------------------
        For i = 0 To MyW.Nd
            MyW.WpresL(i, MyN) = uL(i)
            ' The message is written once per node.
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("            Assign water pressures on left")
        Next

        'right second
        '---------------------------------------------------------------
        If iTR > 0 Then
            ' The right profile repeats the same steps with UPRESSR and uR.
            For j = 0 To iTR - 1

                If ST.UPRESSR.Y(j + 1) < ST.UPRESSR.Y(j) Then
                    'increasing pressures with EL
                    Try
                        DY = (ST.UPRESSR.P(j + 1) - ST.UPRESSR.P(j)) / (ST.UPRESSR.Y(j + 1) - ST.UPRESSR.Y(j))
                    Catch ex As Exception
                        'do nothing
                    End Try
                    For i = 0 To MyW.Nd
                        If MyW.RES.EL(i) <= ST.UPRESSR.Y(j) And MyW.RES.EL(i) >= ST.UPRESSR.Y(j + 1) Then
                            Pt = ST.UPRESSR.P(j) + DY * (MyW.RES.EL(i) - ST.UPRESSR.Y(j))
                            uR(i) = Pt

                        End If
                        If MyW.RES.EL(i) < ST.UPRESSR.Y(j + 1) Then Exit For

                        'loop to the next node that has an elevation that is less than this one
                    Next
                ElseIf ST.UPRESSR.Y(j) = ST.UPRESSR.Y(j + 1) Then
                    'interpolate as a horizontal line
                    For i = 0 To MyW.Nd - 1

                        If ST.UPRESSR.Y(j) <= MyW.RES.EL(i) And ST.UPRESSR.Y(j) > MyW.RES.EL(i + 1) Then

                            uR(i) = ST.UPRESSR.P(j)
                        End If

                    Next
                End If 'increasing or flat

            Next j 'that section
            For i = 0 To MyW.Nd
                If (MyW.RES.EL(i) > ST.UPRESSR.Y(0)) Then
                    'assign at top or above
                    uR(i) = ST.UPRESSR.P(0)
                ElseIf (MyW.RES.EL(i) < ST.UPRESSR.Y(iTR)) Then
                    'assign at bottom or below
                    uR(i) = ST.UPRESSR.P(iTR)
                End If
            Next
        ElseIf iTR = 0 Then
            Pt = ST.UPRESSR.P(0)
            For i = 0 To MyW.Nd
                If (MyW.RES.EL(i) < ST.UPRESSR.Y(0)) Then
                    uR(i) = Pt
                End If
                If MyW.RES.EL(i) = ST.UPRESSR.Y(0) Then
                    uR(i) = Pt
                End If
            Next
        End If

        'fill in transfer of water to global arrays
        '----------------------------------------------------
        For i = 0 To MyW.Nd
            MyW.WpresR(i, MyN) = uR(i)
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("            Assign water pressures on right")
        Next

    End Sub

    ''' <summary>
    ''' Single-point form of the custom profile. X at or left of MyW.RES.x reads the left polyline
    ''' and anything else reads the right; Z is the elevation. Returns zero where no rule assigns a
    ''' value.
    ''' </summary>
    Public Function Water_Custom_UatXZ(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef X As Double, ByRef Z As Double) As Double
        Dim u As Double
        Dim j As Integer, i As Integer, N As Integer
        N = MyW.Nd


        Dim iT As Integer
        Dim uT As Double
        If X <= MyW.RES.x Then
            'left
            iT = ST.UPRESSL.Y.GetUpperBound(0)
            ' Above the first point or below the last, the end pressure is returned directly.
            If (Z > ST.UPRESSL.Y(0)) Then
                'assign at top or above
                uT = ST.UPRESSL.P(0)
            ElseIf (Z < ST.UPRESSL.Y(iT)) Then
                'assign at bottom or below
                uT = ST.UPRESSL.P(iT)
            Else 'not above top or below bottom
                '-----------------------------------------------------
                If iT > 0 Then
                    Dim DY As Double
                    ' Every matching segment overwrites uT, so the last match wins; at a shared
                    ' point adjacent segments agree.
                    For j = 0 To iT - 1

                        If ST.UPRESSL.Y(j + 1) < ST.UPRESSL.Y(j) Then
                            'increasing pressures with EL
                            Try
                                DY = (ST.UPRESSL.P(j + 1) - ST.UPRESSL.P(j)) / (ST.UPRESSL.Y(j + 1) - ST.UPRESSL.Y(j))
                            Catch ex As Exception
                                'do nothing
                            End Try
                            If Z <= ST.UPRESSL.Y(j) And Z >= ST.UPRESSL.Y(j + 1) Then
                                Dim PT As Double = ST.UPRESSL.P(j) + DY * (Z - ST.UPRESSL.Y(j))

                                uT = PT

                            End If
                            If MyW.RES.EL(i) < ST.UPRESSL.Y(j + 1) Then Continue For
                        ElseIf ST.UPRESSL.Y(j) = ST.UPRESSL.Y(j + 1) Then
                            'interpolate as a horizontal line
                            If ST.UPRESSL.Y(j) = Z Then

                                'hit
                                uT = ST.UPRESSL.P(j)
                            End If
                        End If 'increasing or flat


                    Next j 'that section
                ElseIf iT = 0 Then
                    ' With one point, this branch is reached only when Z equals its elevation; uT
                    ' then takes P(0) if any wall node lies at or below that level.
                    Dim Pt As Double = ST.UPRESSL.P(0)
                    For i = 0 To MyW.Nd
                        If (MyW.RES.EL(i) < ST.UPRESSL.Y(0)) Then
                            uT = Pt
                        End If
                        If MyW.RES.EL(i) = ST.UPRESSL.Y(0) Then
                            uT = Pt
                        End If
                    Next
                End If
            End If

        Else
            'right
            iT = ST.UPRESSR.Y.GetUpperBound(0)
            ' The right side mirrors the left using UPRESSR.
            If (Z > ST.UPRESSR.Y(0)) Then
                'assign at top or above
                uT = ST.UPRESSR.P(0)
            ElseIf (Z < ST.UPRESSR.Y(iT)) Then
                'assign at bottom or below
                uT = ST.UPRESSR.P(iT)
            Else 'not above top or below bottom
                '-----------------------------------------------------
                If iT > 0 Then
                    Dim DY As Double
                    For j = 0 To iT - 1

                        If ST.UPRESSR.Y(j + 1) < ST.UPRESSR.Y(j) Then
                            'increasing pressures with EL
                            Try
                                DY = (ST.UPRESSR.P(j + 1) - ST.UPRESSR.P(j)) / (ST.UPRESSR.Y(j + 1) - ST.UPRESSR.Y(j))
                            Catch ex As Exception
                                'do nothing
                            End Try
                            If Z <= ST.UPRESSR.Y(j) And Z >= ST.UPRESSR.Y(j + 1) Then
                                Dim PT As Double = ST.UPRESSR.P(j) + DY * (Z - ST.UPRESSR.Y(j))

                                uT = PT

                            End If
                            If MyW.RES.EL(i) < ST.UPRESSR.Y(j + 1) Then Continue For
                        ElseIf ST.UPRESSR.Y(j) = ST.UPRESSR.Y(j + 1) Then
                            'interpolate as a horizontal line
                            If ST.UPRESSR.Y(j) = Z Then

                                'hit
                                uT = ST.UPRESSR.P(j)
                            End If
                        End If 'increasing or flat


                    Next j 'that section
                ElseIf iT = 0 Then
                    Dim Pt As Double = ST.UPRESSR.P(0)
                    For i = 0 To MyW.Nd
                        If (MyW.RES.EL(i) < ST.UPRESSR.Y(0)) Then
                            uT = Pt
                        End If
                        If MyW.RES.EL(i) = ST.UPRESSR.Y(0) Then
                            uT = Pt
                        End If
                    Next
                End If
            End If
        End If
        'return the value
        u = uT

        Return u
    End Function

#Region "Helpers - GW"

    '-----------------------------------------------------------------------------------
    Public Function Water_EL(ByVal MyN As Integer, ByRef GWT As GroundWaterStageData, ByVal X As Double, ByVal Xwall As Double, ByRef STtransient As Stage) As Double


        ' The base level is Z at or left of Xwall and Zexc to the right. A custom surface and then
        ' a calculated transient surface each override it, and a failure keeps the previous value.
        Dim ELW As Double
        If X <= Xwall Then
            ELW = GWT.Z
        Else
            ELW = GWT.Zexc
        End If
        Try
            If GWT.UseCustomSurface Then ELW = GWT.CustomSurface.Y_Surface(X)
        Catch ex As Exception

        End Try
        Try
            If Not STtransient Is Nothing Then
                If STtransient.Water.TransientSurfaceIsCalculated Then
                    If Not STtransient.Water.TransientSurface Is Nothing Then
                        If Not STtransient.Water.TransientSurface.PT Is Nothing Then
                            ' The transient surface is used only when it has at least two points.
                            If STtransient.Water.TransientSurface.PT.GetUpperBound(0) > 0 Then
                                ELW = STtransient.Water.TransientSurface.Y_Surface(X)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return ELW
    End Function
    ''' <summary>
    ''' Multi-wall form: the custom surface is used if set, otherwise the level comes from the wall
    ''' span containing X. ReturnGWTindex reports that wall's index.
    ''' </summary>
    Public Function Water_EL(ByRef MyN As Integer, ByRef X As Double, ByRef DS As DesignSection, Optional ByRef ReturnGWTindex As Integer = 0, Optional ByRef STtransient As Stage = Nothing) As Double
        Dim ELW As Double
        Dim i As Integer
        ReturnGWTindex = 0
        If DS.Staging(0).S(MyN).Water.Mode = DEEPEX2014.WaterModeTypes.STEADYSTATEFLOWNET Then
        End If
        If DS.Staging(0).S(MyN).Water.UseCustomSurface = False Then
            ' iMax is used as the last Staging index, so Staging(i + 1) is read only while i <
            ' iMax.
            Dim iMax As Integer = DS.GetNumberOfWalls
            For i = 0 To iMax
                ' Left of the first wall gives Staging(0)'s Z. Between wall i and wall i+1 gives
                ' wall i's Zexc, and beyond the last wall gives the last wall's Zexc.
                If X <= DS.Staging(i).MyWall.x Then
                    ELW = DS.Staging(0).S(MyN).Water.Z
                    ReturnGWTindex = i
                    Return ELW
                Else
                    If i < iMax Then
                        If X <= DS.Staging(i + 1).MyWall.x Then
                            ELW = DS.Staging(i).S(MyN).Water.Zexc
                            ReturnGWTindex = i
                            Return ELW
                        End If
                    Else '(i<iMax) else
                        If (X > DS.Staging(i).MyWall.x) Then
                            ELW = DS.Staging(i).S(MyN).Water.Zexc
                            ReturnGWTindex = i
                            Return ELW
                        End If
                    End If '(i<iMax)
                End If 'left or right of wall
            Next
        Else
            Try
                ELW = DS.Staging(0).S(MyN).Water.CustomSurface.Y_Surface(X)
            Catch ex As Exception
            End Try


        End If

        ' Each match above returns immediately, so this transient override is reached only on the
        ' custom-surface path or when no span matched.
        If Not STtransient Is Nothing Then
            If STtransient.Water.TransientSurfaceIsCalculated Then
                If Not STtransient.Water.TransientSurface Is Nothing Then
                    If Not STtransient.Water.TransientSurface.PT Is Nothing Then
                        If STtransient.Water.TransientSurface.PT.GetUpperBound(0) > 0 Then
                            ELW = STtransient.Water.TransientSurface.Y_Surface(X)
                        End If
                    End If
                End If
            End If
        End If
        Return ELW
    End Function
    '-----------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------
    Public Function Water_U(ByVal MyN As Integer, ByVal GWT As GroundWaterStageData, ByVal X As Double, ByVal Z As Double, _
                            ByVal Xwall As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef DS As DesignSection) As Double
        Dim ELW As Double
        ' Unit codes below 1 keep the divisor at 1000.
        Dim GCF As Double = 1000.0F
        Dim u As Double
        Try
            If GWT.UsePorePressureLines Then
                ' Pore-pressure lines take precedence; any exception falls through to the
                ' hydrostatic value.
                Return DS.PorePressureLines(0).ReturnWaterUAtXZ(MyN, X, Z, DS, DS.PorePressureLines, 0)
            End If
        Catch ex As Exception

        End Try

        Select Case MyU
            Case 1 'metric (kPa)
                GCF = 1000.0F
            Case Is >= 2 'english (lbs/sq.in. or psi)
                GCF = 1 / MyI.ConvG
        End Select
        If X <= Xwall Then
            ELW = GWT.Z
        Else
            ELW = GWT.Zexc
        End If
        Try

            If GWT.UseCustomSurface Then ELW = GWT.CustomSurface.Y_Surface(X)

        Catch ex As Exception

        End Try


        ' Pressure is depth below the water level times unit weight over GCF; above water it is
        ' zero. Example: ELW 10, z 4, g 9810, GCF 1000 gives 6 × 9.81 = 58.86.
        u = Math.Max(ELW - z, 0.0F) * DS.Staging(0).Water.g / GCF
        Return u
    End Function
    ''' <summary>
    ''' Same clamp as Water_U but with the unit weight already supplied.
    ''' </summary>
    Public Function Water_Uhydrostatic(ByRef ELW As Double, ByRef z As Double, ByRef gw As Double) As Double
        Dim u As Double
        u = Math.Max(ELW - z, 0.0F) * gw
        Return u
    End Function
    '-----------------------------------------------------------------------------------
    Public Function WaterGW(ByRef DS As DesignSection) As Double
        ' Returns the unit weight divided by the unit-system divisor, the same factor Water_U and
        ' Water_UatXYZ apply.
        Dim GCF As Double = 1000.0F

        Select Case DS.ProjectInfo.UnitSystem
            Case 1 'metric (kPa)
                GCF = 1000.0F
            Case Is >= 2 'english (lbs/sq.in. or psi)
                GCF = 1 / DS.ProjectInfo.ConvG
        End Select
        Return DS.Staging(0).Water.g / GCF
    End Function
#End Region
    ''' <summary>
    ''' Integrates pore pressure along the segment (X1,Y1)–(X2,Y2) with the trapezoid rule over
    ''' dUnit equal steps. Each point value comes from Water_UatXYZ with Z fixed at zero. A
    ''' zero-length segment or any exception returns zero.
    ''' </summary>
    Public Function Water_LineF(ByVal MyN As Integer, ByRef GWT As GroundWaterStageData, ByRef MyW As WallInstance, ByRef MyST As Stage, _
                                 ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, _
                                  ByVal DX As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef DS1 As DesignSection, ByRef Wres As WallResults, _
                                  ByRef P3 As Project3D_Deep, ByRef MySTF As Stage) As Double
        ' U across a line in 2d space
        Dim i As Integer
        Dim DT As Double
        ' DT is the segment length, used for the step size in every branch.
        DT = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)

        Dim tU As Double
        Dim Uf As Double
        Try
            ' CInt rounds, so DT 5 with DX 2 gives CInt(3.5) = 4 steps of 1.25. A DX of zero makes
            ' CInt overflow, which the Catch turns into zero.
            Dim dUnit As Integer = CInt((DT / DX) + 1.0F)
            If dUnit = 0 Then i = i
            Dim DeltaX As Double = DT / dUnit
            Dim M As Double
            Dim B As Double
            Dim X1a As Double
            Dim Y1a As Double
            Dim Xn As Double
            X1a = X1
            Y1a = Y1
            Dim Uold As Double
            Uold = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, X1a, Y1a, 0.0F, MyU, MyI, DS1, Wres, P3)
            Dim Q As Double
            ' Vertical, horizontal and sloped segments are stepped separately so each point stays
            ' on the line.
            If X1 = X2 And Y1 <> Y2 Then
                'vertical wall
                M = Y2 - Y1 'delta Y of change
                X1 = X1a 'assume X is constant
                ' The step takes the sign of Y2−Y1 so Y walks toward Y2, while Math.Abs keeps the
                ' area positive.
                DeltaX = DeltaX * (Y2 - Y1) / (Math.Abs(Y2 - Y1))
                For i = 1 To dUnit
                    Q = Y1 + DeltaX
                    Uf = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, X1, Q, 0.0F, MyU, MyI, DS1, Wres, P3)
                    tU = tU + (Uf + Uold) * Math.Abs(DeltaX) / 2.0F
                    Y1 = Q
                    Uold = Uf
                Next i
            ElseIf Y1 = Y2 And X1 <> X2 Then
                'horizontal wall
                M = X2 - X1 'delta X of change
                Q = Y1 'assume Y=consta t
                DeltaX = DeltaX
                For i = 1 To dUnit
                    ' X advances by one step of M/dUnit from the previous point.
                    X1 = X1a + M / dUnit
                    Uf = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, X1, Q, 0.0F, MyU, MyI, DS1, Wres, P3)
                    tU = tU + (Uf + Uold) * DeltaX / 2.0F
                    X1a = X1
                    Uold = Uf
                Next i
            ElseIf X1 <> X2 And Y1 <> Y2 Then
                'diagonal
                B = (Y2 - Y1) / (X2 - X1)
                M = X2 - X1
                For i = 1 To dUnit
                    Xn = X1 + i * M / dUnit 'increment X
                    Q = Y1a + (B * (Xn - X1))
                    Uf = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Xn, Q, 0.0F, MyU, MyI, DS1, Wres, P3)
                    tU = tU + (Uf + Uold) * DeltaX / 2.0F
                    X1a = Xn
                    Y1 = Q
                    Uold = Uf
                Next i
            Else
                tU = 0.0F
            End If
        Catch ex As Exception
            ' Any failure in sampling yields zero for the whole line.
            tU = 0.0F
        End Try
        Return tU
    End Function
    ''' <summary>
    ''' Vertical-line form: integrates from Y1 to Y2 at X1, using the stage and wall data of the
    ''' wall found at X1.
    ''' </summary>
    Public Function Water_LineF(ByVal MyN As Integer, ByVal X1 As Double, ByVal Y1 As Double, _
                                 ByVal Y2 As Double, ByVal DX As Double, _
                             ByRef DS As DesignSection, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
        ' U across a line in 2d space

        Dim tU As Double


        ' X here is a wall index into Staging, not a coordinate.
        Dim X As Integer = DS.GetWallIndexAtX(X1)

        ' Staging(0)'s stage is passed as MySTF, so flow-net and custom-profile lookups use the
        ' first wall's stage data.
        tU = Water_LineF(MyN, DS.Staging(X).S(MyN).Water, DS.Staging(X).MyWall, DS.Staging(X).S(MyN), X1, Y1, X1, Y2, DX, _
                           DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, DS.Staging(X).Wres, P3, DS.Staging(0).S(MyN))


        Return tU
    End Function

    ''' <summary>
    ''' Pore pressure at point (X, Y), with Y the elevation; Z is not read.
    ''' </summary>
    Public Function Water_UatXYZ(ByVal MyN As Integer, ByRef GWT As GroundWaterStageData, ByRef MyW As WallInstance, ByRef MyST As Stage, ByRef MySTF As Stage, _
                                 ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, _
                                 ByRef DS As DesignSection, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep) As Double
        Dim u As Double
        Dim GCF As Double
        Dim XwallR As Double
        ' Pore-pressure lines take precedence when at least one is defined; failures fall through
        ' to the mode-based value.
        If MyST.Water.UsePorePressureLines Then
            Try
                If DS.PorePressureLines IsNot Nothing Then
                    If DS.PorePressureLines.Count > 0 Then
                        Return DS.PorePressureLines(0).ReturnWaterUAtXZ(MyN, X, Y, DS, DS.PorePressureLines, 0)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        GCF = 1000.0F
        Select Case MyU
            Case 1 'metric (kPa)
                GCF = 1000.0F
            Case Is >= 2 'english (lbs/sq.in. or psi)
                GCF = 1 / MyI.ConvG
        End Select

        ' XwallR is the wall's right face. Points at or right of it use Zexc, and points left of
        ' it use Z.
        XwallR = MyW.X + P3.WallSections(MyW.MyWallIndex).GetSectionWidth
        ' Modes 1 and 2 are hydrostatic, 3 and 8 read the flow net, and 4 reads the custom
        ' profile; any other mode returns zero.
        Select Case MyST.Water.Mode
            Case 1
                If X >= XwallR Then
                    u = Math.Max(MyST.Water.Zexc - Y, 0.0F) * DS.Staging(0).Water.g / GCF
                Else
                    u = Math.Max(MyST.Water.Z - Y, 0.0F) * DS.Staging(0).Water.g / GCF
                End If
                Try
                    If MyST.Water.UseCustomSurface Then
                        ' The custom surface supplies a water elevation, which is then turned into
                        ' a pressure the same way as Z and Zexc.
                        u = MyST.Water.CustomSurface.Y_Surface(X)
                        u = Math.Max(u - Y, 0.0F) * DS.Staging(0).Water.g / GCF
                    End If
                Catch ex As Exception

                End Try
            Case 2
                If X >= XwallR Then
                    u = Math.Max(MyST.Water.Zexc - Y, 0.0F) * DS.Staging(0).Water.g / GCF
                Else
                    u = Math.Max(MyST.Water.Z - Y, 0.0F) * DS.Staging(0).Water.g / GCF
                End If
                Try
                    If MyST.Water.UseCustomSurface Then
                        u = MyST.Water.CustomSurface.Y_Surface(X)
                        u = Math.Max(u - Y, 0.0F) * DS.Staging(0).Water.g / GCF
                    End If
                Catch ex As Exception

                End Try
            ' Flow-net pressures come from MySTF.Pwp and are zero until that stage's flow net is
            ' calculated.
            Case 3, 8
                If MySTF.FlowNetIsCalculated Then
                    Try
                        u = U_FlowNetXYZ(MyN, MySTF.Pwp, MyW, GWT, X, Y, MyU, MyI, DS.Staging(0).Water)
                    Catch ex As Exception
                        u = 0.0F
                    End Try
                Else
                    u = 0.0F
                End If
            Case 7
                If MySTF.FlowNetIsCalculated Then
                End If
            Case 4
                Try
                    ' Custom polylines are read from MySTF, with Y passed as the elevation.
                    u = Water_Custom_UatXZ(MyN, Wres, MySTF, X, Y)
                Catch ex As Exception
                    u = 0.0F
                End Try
        End Select
        ' A value left unset by the Select is zero.
        Return u
    End Function



End Module
End Namespace
