' Computes the horizontal effect of surcharge strips at a point by splitting each strip into short
' segments and reducing each segment to a resultant load for SH_LineLoad. SH_StripLoad handles
' three kinds of strip: surface strips, buried inclined strips and vertical strips, and reads
' ground elevations through Y_Surface. SH_StripLoad_ForceTreatAsSurfaceLoad runs the same segment
' loop on a flat surface at a given elevation. DH_StripLoad turns one segment with linearly
' varying intensity into resultants and finds where they act. Calculate_SH_StripLoads_AtPoint
' loops over a stage's surcharges, applies load factors and adds up the results.
Option Strict Off
Option Explicit On

Imports System.Math

Imports System.Collections.Generic
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Returns the summed effect at P of surcharge MyS for stage index MyN. It returns 0 when the
    ''' strip is a single point, lies on the wall, is filtered by IgnoreSide or CutOffAboveLoad, or
    ''' any step throws. IsSurface is ByVal, and the inclined-strip branch overwrites it for each
    ''' segment.
    ''' </summary>
    Function SH_StripLoad(ByVal MyS As Surcharge, ByVal MyN As Integer, ByVal P As Dpoint, ByVal v As Double, ByVal IsSurface As Boolean, ByRef MyST As Stage, ByRef MyWinst As WallInstance, ByRef DS As DesignSection, ByRef UseRigidityEquations As Boolean, ByRef CutOffAboveLoad As Double, ByRef P3 As Project3D_Deep, Optional ByVal IgnoreSide As Integer = 0) As Double

        'Calculates the surcharge strip's horizontal forces. Positive point load to left, negative to right

        Dim I As Integer, Loads As Integer = 50, PointA As New Dpoint, PointC As New Dpoint, pointB As New Dpoint, TempPointC As New Dpoint
        Dim Width As Double, StepSize As Double, Slope As Double, dSdx As Double, dSdZ As Double, TempX As Double
        Dim Y1 As Double, Y2 As Double, TempY2 As Double, dY As Double
        Dim ySUR As Double, Hwall As Double
        SH_StripLoad = 0

        ' Width and dY are the strip's horizontal and vertical spans for stage MyN; their signs
        ' set the direction of the steps.
        Width = MyS.x(1) - MyS.x(0)
        dY = MyS.z(1, MyN) - MyS.z(0, MyN)

        ' Segment count is at least 50, or one segment per 0.5 units of width (0.25 when
        ' UnitSystem > 1). Example: width 40 gives 80 segments, while width 10 gives 20, so 50 is
        ' kept. Vertical strips always keep 50 because their Width is 0.
        If System.Math.Abs(Width) > 0 Then
            Dim LoadIncrement As Double = 0.5
            If DS.ProjectInfo.UnitSystem > 1 Then LoadIncrement = 0.25
            Loads = Math.Max(Loads, Abs(Width) / LoadIncrement)
        End If

        Try
            ' Y1 and Y2 are the heights above the wall bottom (Top minus L) of the left surface's
            ' last point and the right surface's first point. A failed lookup leaves the value at
            ' 0.
            Y1 = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y - (MyWinst.Top - MyWinst.L)
        Catch ex As Exception
        End Try
        Try
            Y2 = MyST.SurfaceR(0).Y - (MyWinst.Top - MyWinst.L)
        Catch ex As Exception
        End Try

        ' Heights that are zero or negative become 1, so the Hwall passed on is always positive.
        If Y1 <= 0 Then Y1 = 1
        If Y2 <= 0 Then Y2 = 1

        Try
            ' A strip whose start and end coordinates are equal has no extent and contributes 0.
            If (MyS.x(0) = MyS.x(1)) And (MyS.z(0, MyN) = MyS.z(1, MyN)) Then
                Exit Function
            Else
                ' Strips flagged IsOnWall skip every branch and return 0.
                If (Not MyS.IsOnWall) Then
                    'does not act on active or rigid area
                    If MyS.x(1) <= MyWinst.X Then
                        Hwall = Y1
                    Else
                        Hwall = Y2
                    End If
                    ' A negative IgnoreSide drops strips lying wholly left of P, and a positive
                    ' one drops strips lying wholly right of P. With either setting, a strip with
                    ' x(0) < P.X < x(1) also returns 0.
                    If IgnoreSide Then
                        'examine the surcharge and ignore if not on the appropriate side of the wall
                        If IgnoreSide < 0 Then
                            If Math.Max(MyS.x(0), MyS.x(1)) < P.X Then Return 0
                        Else
                            If Math.Min(MyS.x(0), MyS.x(1)) > P.X Then Return 0
                        End If
                        If P.X > MyS.x(0) And P.X < MyS.x(1) Then Return 0
                    End If

                    ' For a surface strip, each segment's end points come from the ground profile
                    ' via Y_Surface, not from the stored z values. ySUR stays 0 here.
                    If MyS.IsSurface Then
                        StepSize = Width / Loads
                        PointC.X = MyS.x(0)
                        PointC.Y = MyS.z(0, MyN)   'because this is now the final load point
                        PointA.X = MyS.Qx(0, MyN)
                        PointA.Y = MyS.Qz(0, MyN)
                        ' A surface strip of zero width returns 0 before the divisions below.
                        If Width = 0 Then SH_StripLoad = 0 : Exit Function
                        Try
                            ' dSdx and dSdZ are the changes in horizontal and vertical load
                            ' intensity per unit of x, used for linear interpolation along the
                            ' strip.
                            dSdx = (MyS.Qx(1, MyN) - MyS.Qx(0, MyN)) / Width
                        Catch ex As Exception
                            dSdx = 0
                        End Try
                        Try
                            dSdZ = (MyS.Qz(1, MyN) - MyS.Qz(0, MyN)) / Width
                        Catch ex As Exception
                            dSdZ = 0
                        End Try
                        ySUR = 0
                        TempX = MyS.x(0) + StepSize
                        For I = 1 To Loads
                            PointC.X = TempX - StepSize
                            PointC.Y = Y_Surface(MyN, TempX - StepSize, MyST, MyWinst, P3, False)
                            pointB.X = TempX
                            pointB.Y = Y_Surface(MyN, TempX, MyST, MyWinst, P3, False)
                            ' TempPointC is the interpolated intensity at the segment's end, and
                            ' PointA the intensity at its start. Example: Qx rising from 10 to 20
                            ' over width 5 gives dSdx 2, so 1 unit along the strip the intensity
                            ' is 12.
                            TempPointC.X = MyS.Qx(0, MyN) + dSdx * (TempX - MyS.x(0))
                            TempPointC.Y = MyS.Qz(0, MyN) + dSdZ * (TempX - MyS.x(0))
                            SH_StripLoad = SH_StripLoad + DH_StripLoad(PointA, TempPointC, PointC, pointB, P, v, IsSurface, ySUR, UseRigidityEquations, Hwall, 0, DS.ProjectInfo)
                            ' The end intensity becomes the next segment's start intensity, so the
                            ' segments join without gaps.
                            PointA = TempPointC
                            TempX = TempX + StepSize
                        Next

                    Else
                        ' For a buried strip with horizontal extent, segment end points follow the
                        ' strip's own straight line between its two z values.
                        If MyS.x(0) <> MyS.x(1) Then
                            StepSize = Width / Loads
                            PointC.X = MyS.x(0)
                            PointC.Y = MyS.z(0, MyN)   'because this is now the final load point
                            PointA.X = MyS.Qx(0, MyN)
                            PointA.Y = MyS.Qz(0, MyN)

                            Try
                                Slope = (MyS.z(1, MyN) - MyS.z(0, MyN)) / Width
                            Catch ex As Exception
                                Slope = 0
                            End Try
                            Try
                                dSdx = (MyS.Qx(1, MyN) - MyS.Qx(0, MyN)) / Width
                            Catch ex As Exception
                                dSdx = 0
                            End Try
                            Try
                                dSdZ = (MyS.Qz(1, MyN) - MyS.Qz(0, MyN)) / Width
                            Catch ex As Exception
                                dSdZ = 0
                            End Try

                            ySUR = 0

                            ' When CutOffAboveLoad is -1, a point at or above the strip's lowest
                            ' elevation gets no contribution.
                            If CutOffAboveLoad = -1 And P.Y >= Math.Min(MyS.z(0, MyN), MyS.z(1, MyN)) Then
                                Exit Function
                            End If


                            TempX = MyS.x(0) + StepSize
                            For I = 1 To Loads
                                pointB.X = TempX
                                ' TempY2 is the ground elevation at the segment end, used to
                                ' classify that end point.
                                TempY2 = Y_Surface(MyN, TempX, MyST, MyWinst, P3, False)

                                pointB.Y = MyS.z(0, MyN) + Slope * (TempX - MyS.x(0))
                                ' Where the strip rises above ground, the end intensity is set to
                                ' zero. Where it meets the ground, the segment counts as a surface
                                ' load; otherwise it counts as buried.
                                If pointB.Y > TempY2 Then
                                    TempPointC.X = 0
                                    TempPointC.Y = 0
                                Else
                                    If pointB.Y = TempY2 Then
                                        TempPointC.X = MyS.Qx(0, MyN) + dSdx * (TempX - MyS.x(0))
                                        TempPointC.Y = MyS.Qz(0, MyN) + dSdZ * (TempX - MyS.x(0))
                                        IsSurface = True
                                    Else
                                        TempPointC.X = MyS.Qx(0, MyN) + dSdx * (TempX - MyS.x(0))
                                        TempPointC.Y = MyS.Qz(0, MyN) + dSdZ * (TempX - MyS.x(0))
                                        IsSurface = False
                                    End If
                                End If
                                If Not MyS.IsSurface Then
                                    ' ySUR is the depth of the segment start below the general
                                    ' surface and is passed on as the burial depth.
                                    ySUR = Y_SurfaceGeneral(MyN, PointC.X, DS, P3) - PointC.Y
                                End If

                                ' Buried segments are sent without rigidity equations and with
                                ' Hwall 0, unlike in the surface branch.
                                SH_StripLoad = SH_StripLoad + DH_StripLoad(PointA, TempPointC, PointC, pointB, P, v, IsSurface, ySUR, False, 0, 0, DS.ProjectInfo)
                                ' Both the position and the intensity at this segment's end carry
                                ' over as the next segment's start.
                                PointC = pointB
                                PointA = TempPointC
                                TempX = TempX + StepSize
                            Next
                        Else
                            ' A vertical strip is stepped along z by dY/Loads; a negative dY gives
                            ' a negative step, so the loop runs downward. Y1 is reused as the
                            ' loop's elevation variable.
                            StepSize = dY / Loads
                            PointC.X = MyS.x(0)
                            PointC.Y = MyS.z(0, MyN)   'because this is now the final load point
                            PointA.X = MyS.Qx(0, MyN)
                            PointA.Y = MyS.Qz(0, MyN)

                            Try
                                dSdx = (MyS.Qx(1, MyN) - MyS.Qx(0, MyN)) / dY
                            Catch ex As Exception
                                dSdx = 0
                            End Try
                            Try
                                dSdZ = (MyS.Qz(1, MyN) - MyS.Qz(0, MyN)) / dY
                            Catch ex As Exception
                                dSdZ = 0
                            End Try
                            If Not MyS.IsSurface Then
                                ' ySUR holds the general surface elevation at the strip's x. Each
                                ' segment passes ySUR minus its end elevation as its depth.
                                ySUR = Y_SurfaceGeneral(MyN, PointC.X, DS, P3)
                            End If
                            For Y1 = MyS.z(0, MyN) + StepSize To MyS.z(1, MyN) Step StepSize
                                pointB.X = PointC.X
                                pointB.Y = Y1
                                TempY2 = Y_Surface(MyN, PointC.X, MyST, MyWinst, P3, False)
                                ' A segment end above the local ground adds nothing, but the start
                                ' point and intensity still move forward.
                                If TempY2 < pointB.Y Then
                                    'the strip is now above ground
                                Else
                                    TempPointC.X = MyS.Qx(0, MyN) + dSdx * (Y1 - MyS.z(0, MyN))
                                    TempPointC.Y = MyS.Qz(0, MyN) + dSdZ * (Y1 - MyS.z(0, MyN))

                                    SH_StripLoad = SH_StripLoad + DH_StripLoad(PointA, TempPointC, PointC, pointB, P, v, IsSurface, ySUR - pointB.Y, False, Hwall, 0, DS.ProjectInfo)

                                End If
                                PointC = pointB
                                PointA = TempPointC
                            Next
                        End If
                    End If
                End If
            End If
        Catch
            ' Any exception throws away the partial sum and returns 0.
            SH_StripLoad = 0
        End Try
    End Function
    ''' <summary>
    ''' Runs the same segment loop as the surface branch of SH_StripLoad, with four differences.
    ''' Every point sits at the fixed elevation ELsurface, IsSurface is forced True, the depth is a
    ''' zero variable passed ByRef, and the caller's Hwall is used. It returns 0 for zero width or
    ''' on any exception.
    ''' </summary>
    Function SH_StripLoad_ForceTreatAsSurfaceLoad(ByVal MyS As Surcharge, ByVal MyN As Integer, ByVal P As Dpoint, ByVal v As Double, ByRef DS As DesignSection, ByRef Hwall As Double, ByRef ELsurface As Double) As Double
        'this is used when a surcahrge load is applied to both sides of the wall
        'force the function to use the dH_SurchargeLoad for surface loads
        Dim I As Integer, Loads As Integer = 50, PointA As New Dpoint, PointC As New Dpoint, pointB As New Dpoint, TempPointC As New Dpoint
        Dim Width As Double, StepSize As Double, Slope As Double, dSdx As Double, dSdZ As Double, TempX As Double
        Dim Y1 As Double, Y2 As Double, TempY2 As Double, dY As Double
        Dim CurRoundingError As Double, Store As Double
        SH_StripLoad_ForceTreatAsSurfaceLoad = 0

        Width = MyS.x(1) - MyS.x(0)
        dY = MyS.z(1, MyN) - MyS.z(0, MyN)

        ' Uses the same segment-count rule as SH_StripLoad.
        If System.Math.Abs(Width) > 0 Then
            Dim LoadIncrement As Double = 0.5
            If DS.ProjectInfo.UnitSystem > 1 Then LoadIncrement = 0.25
            Loads = Math.Max(Loads, Abs(Width) / LoadIncrement)
        End If

        Try
            StepSize = Width / Loads
            PointC.X = MyS.x(0)
            PointC.Y = MyS.z(0, MyN)   'because this is now the final load point
            PointA.X = MyS.Qx(0, MyN)
            PointA.Y = MyS.Qz(0, MyN)
            If Width = 0 Then SH_StripLoad_ForceTreatAsSurfaceLoad = 0 : Exit Function
            Try
                dSdx = (MyS.Qx(1, MyN) - MyS.Qx(0, MyN)) / Width
            Catch ex As Exception
                dSdx = 0
            End Try
            Try
                dSdZ = (MyS.Qz(1, MyN) - MyS.Qz(0, MyN)) / Width
            Catch ex As Exception
                dSdZ = 0
            End Try
            ' CurRoundingError starts at 0 and is passed to DH_StripLoad in the ySUR position.
            CurRoundingError = 0
            TempX = MyS.x(0) + StepSize
            For I = 1 To Loads
                PointC.X = TempX - StepSize
                ' Both ends lie at ELsurface, so each segment is level and its length equals the
                ' magnitude of StepSize.
                PointC.Y = ELsurface
                pointB.X = TempX
                pointB.Y = ELsurface
                TempPointC.X = MyS.Qx(0, MyN) + dSdx * (TempX - MyS.x(0))
                TempPointC.Y = MyS.Qz(0, MyN) + dSdZ * (TempX - MyS.x(0))
                'note that IsSurface=true in the next statement!
                SH_StripLoad_ForceTreatAsSurfaceLoad = SH_StripLoad_ForceTreatAsSurfaceLoad + DH_StripLoad(PointA, TempPointC, PointC, pointB, P, v, True, CurRoundingError, False, Hwall, 0, DS.ProjectInfo)

                PointA = TempPointC
                TempX = TempX + StepSize
            Next
        Catch
            SH_StripLoad_ForceTreatAsSurfaceLoad = 0
        End Try
    End Function

    ''' <summary>
    ''' Reduces one segment from P1 to P2 to resultant forces and their position, using intensities
    ''' q1 at P1 and q2 at P2 (X is the horizontal component, Y the vertical). It then gets the
    ''' effect at P from SH_LineLoad, signed by which side of the resultant P lies on. It returns 0
    ''' on any exception.
    ''' </summary>
    Function DH_StripLoad(ByVal q1 As Dpoint, ByVal q2 As Dpoint, ByVal P1 As Dpoint, ByVal P2 As Dpoint, ByVal P As Dpoint, ByVal v As Double, ByVal IsSurface As Boolean, ByRef ySUR As Double, ByRef UseRigidityEquations As Boolean, ByRef Hwall As Double, ByRef OptEquationMethod As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

        'calculates the subsurface load from a surcharge strip (or field load)
        'note that for side strips the load may not be parallel to the 'x' axis. Also this calculated the load for strips parallel to the x axis

        Dim x1 As Double
        Dim dx As Double, dy As Double
        Dim Px As Double, Py As Double
        Dim a As Double
        Dim L As Double, arm As Double
        Dim C As Double
        Dim i As Integer
        Dim ArmVector As Double, XVector As Double
        Try
            dx = P2.X - P1.X
            dy = P2.Y - P1.Y
            L = (dx ^ 2 + dy ^ 2) ^ 0.5
            ' Each resultant is a trapezoid area, the mean intensity times the segment length L.
            ' It can be negative when the load order and strip order differ, as described below.
            Px = (q1.X + q2.X) * L / 2
            Py = (q1.Y + q2.Y) * L / 2
            ' A zero horizontal resultant would cause a division by zero, so the segment midpoint
            ' is used instead. The vertical resultant is handled the same way below.
            If Px = 0 Then
                x1 = (P1.X + P2.X) / 2
            Else
                ' x1 is the trapezoid's centroid along x: the uniform part q1 acts at dx/2, and
                ' the triangular excess q2-q1 acts at 2dx/3. Example: P1.X 0, P2.X 2, level, q1.X
                ' 1 and q2.X 3 give L 2, Px 4 and x1 = 0.5 + 0.667 = 1.167.
                x1 = P1.X + q1.X * dx / Px * dx / 2 + (q2.X - q1.X) * dx / Px * dx / 3
            End If
            If Py = 0 Then
                a = (P1.Y + P2.Y) / 2
            Else
                ' a applies the same centroid rule along y for the vertical component. For a level
                ' segment dy is 0, so a equals P1.Y.
                a = P1.Y + q1.Y * dy / Py * dy / 2 + (q2.Y - q1.Y) * dy / Py * dy / 3
            End If

            ' arm is the vertical distance from the resultant to P, and C below is the horizontal
            ' distance.
            arm = System.Math.Abs(a - P.Y)
            C = System.Math.Abs(P.X - x1)
            ' The sign is +1 when P is at or right of the resultant and -1 when it is left; it is
            ' applied to SH_LineLoad's result.
            If P.X >= x1 Then ArmVector = 1 Else ArmVector = -1
            ' C is raised to 0.0001 when P lies directly in line with the resultant, so
            ' SH_LineLoad never receives a zero horizontal offset.
            If C = 0 Then C = 0.0001
            DH_StripLoad = ArmVector * SH_LineLoad(Px, Py, v, arm, C, IsSurface, ySUR, Hwall, UseRigidityEquations, OptEquationMethod, MyI)
            'There is an arrangement issue, The Qx,y,z must be in the same order as PA1,2.... =>
            'For instance: strip arr:P1....P2. Load arr: L1....L2
            'A point-load can be given rsome x,y,z or Load values. Those values SHOULD be arranged
            'on the strip coordinate.
            'Note: values of for Px and Py might be negative. This is because the order of the load's points being
            '              saved in the strip. For instance: strip arr:P1....P2. Load arr: L2....L1. P1.y<P2.y (no matter if P1.x:P2.x is larger/smaller)
            '          In this case Load.x and Load.y at P ar eNEGATIVE
            'This is important to avoid messing all values. In other words it is important to keep the orders of p/P1/2.x/ys/u/y/p/Qs as
            'it is set in the strip.
        Catch
            DH_StripLoad = 0
        End Try
    End Function

    ''' <summary>
    ''' Sums strip surcharge effects at the point (x, z) for stage index MyN; y is not read. Each
    ''' qualifying SH_StripLoad result is multiplied by resFactor and LoadFactor, both set by
    ''' SetSoilCaseLoadFactors for that surcharge's type and the soil case.
    ''' </summary>
    Function Calculate_SH_StripLoads_AtPoint(ByRef MyN As Integer, ByRef S As List(Of Surcharge), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef UseRigidityEquations As Boolean, ByRef SC As SoilCodeCase, ByRef P3 As Project3D_Deep, Optional ByVal IgnoreSide As Integer = 0) As Double
        Dim I As Integer
        Dim TempX As Double, temps As Double = 0
        Dim p As Dpoint
        Dim LoadFactor As Double, resFactor As Double

        Dim IsSurface As Boolean
        ' An empty list returns the default value of 0.
        If S.Count = 0 Then
            Exit Function
        End If

        ' The point's Y holds the elevation z.
        p.X = x
        p.Y = z
        Try
            For I = 0 To S.Count - 1
                SetSoilCaseLoadFactors(S(I).Type, SC, LoadFactor, resFactor)
                IsSurface = S(I).IsSurface
                If (DS.UseRightWall = False) Then
                    ' Only surcharges that are active in stage MyN and not on the wall are
                    ' counted. Field surcharges are skipped in both branches.
                    If (S(I).IsActive(MyN) And S(I).IsOnWall = False) Then
                        If S(I).IsFieldSurcharge Then
                        Else
                            TempX = 1 * resFactor * (SH_StripLoad(S(I), MyN, p, v, IsSurface, ST, MyW, DS, UseRigidityEquations, S(I).CutOffAboveElevation, P3, IgnoreSide))
                            temps = temps + TempX * LoadFactor
                        End If
                    End If
                Else
                    'considers load of the right wall
                    If (S(I).IsActive(MyN) And S(I).IsOnWall = False) Then
                        If S(I).IsFieldSurcharge = False Then
                            ' With UseRightWall set, IgnoreSide is not applied. Surcharges with a
                            ' WallIndex above 0 use that wall's staging at stage MyN; the rest use
                            ' the given stage and wall.
                            If S(I).WallIndex <= 0 Then
                                TempX = 1 * resFactor * (SH_StripLoad(S(I), MyN, p, v, IsSurface, ST, MyW, DS, UseRigidityEquations, S(I).CutOffAboveElevation, P3, 0))
                            Else
                                TempX = 1 * resFactor * (SH_StripLoad(S(I), MyN, p, v, IsSurface, DS.Staging(S(I).WallIndex).S.Item(MyN), DS.Staging(S(I).WallIndex).MyWall, DS, UseRigidityEquations, S(I).CutOffAboveElevation, P3, 0))
                            End If
                            temps = temps + TempX * LoadFactor
                        End If
                    End If

                End If
            Next
        Catch

        End Try
        ' An exception stops the loop but keeps the sum built up so far, unlike SH_StripLoad,
        ' which returns 0.
        Calculate_SH_StripLoads_AtPoint = temps
    End Function

End Module
End Namespace
