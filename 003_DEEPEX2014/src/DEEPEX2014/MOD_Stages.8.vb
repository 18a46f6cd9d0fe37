' Handles the construction stages of a design section. It re-anchors surface loads and groundwater
' levels after the ground or walls change, builds default stage ground profiles, and rescales
' every stored stage quantity when units change. It also finds where a search line, given by a
' point (X0, Y0) and slope m, meets a piecewise-linear ground profile. The three intersection
' functions all test segments through LinesIntersect or direct interpolation, but they differ in
' which hit they return: the closest one on a chosen side, the first one along a stage's left or
' right surface, or the first one scanned along a ground array. In the water routine the order
' matters: loads and footings are moved first, then each wall's water is chained from the wall
' before it.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_ShearCalcArcs
Imports DEEPEX2014.MOD_LineLoads
Imports DEEPEX2014.MOD_AnchorPropertiesClass
Imports DEEPEX2014.MOD_2DModeler
Imports DEEPEX2014.MOD_LoadCalculations
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.Mod_Math
Imports System.Math
Imports DEEPEX2014.MOD_Strip_Correlations
Imports DEEPEX2014.MODwater

Namespace DEEPEX2014
Partial Module MOD_Stages
#Region "Handle Stages"

    ''' <summary>
    ''' nW picks which groundwater call runs: 0 recomputes only the first wall's water, and any
    ''' other value recomputes water for every wall from 1 upward with that same nW. Each load and
    ''' footing step sits in its own Try, so an exception in one step still lets the later steps
    ''' run.
    ''' </summary>
    Public Sub Recheck_LoadsWaterAndOthers(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef nW As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim N, J As Integer

        Try
            ' Under Option Strict Off a nonzero Count converts to True, so this simply means the
            ' list is not empty.
            If DS.LineLoads.Count Then
                For Each LL As LineLoad In DS.LineLoads
                    If LL.IsSurface Then AdjustSurfaceLineLoad(LL, DS, P3)
                Next
            End If
        Catch ex As Exception
        End Try
        Try
            If DS.Surcharges.Count Then
                N = DS.Surcharges.Count - 1
                For i = 0 To N
                    If DS.Surcharges(i).IsSurface Then AdjustSurfaceSurcharge(DS.Surcharges(i), DS)
                Next
            End If
        Catch ex As Exception
        End Try
        Try
            ' There is no count guard here; an empty footing list gives N = -1, so the loop body
            ' never runs.
            N = P3.Footings.Count - 1
            For i = 0 To N
                If P3.Footings(i).IsSurface Then P3.Footings(i).AdjustFootingLevel(DS, P3)
            Next
        Catch ex As Exception
        End Try

        ' With walls disabled, wall 0 takes its excavation-side level from its own retained level.
        ' Every other wall copies wall 0's level into both sides for every stage. The groundwater
        ' recalculation below is then skipped entirely.
        If DS.DontUseWalls Then
            For s = 0 To DS.GetNumberOfStages
                For w = 0 To DS.GetNumberOfWalls
                    If w = 0 Then
                        DS.Staging(w).S(s).Water.Zexc = DS.Staging(w).S(s).Water.Z
                    Else        'line up all center Water with wall-1 most shifted water El to avoid FillWater El crash
                        DS.Staging(w).S(s).Water.Z = DS.Staging(0).S(s).Water.Z
                        DS.Staging(w).S(s).Water.Zexc = DS.Staging(w).S(s).Water.Z
                    End If
                Next
            Next
            Exit Sub
        End If

        Try
            ' This runs only for nW = 0; with any other nW, wall 0's levels are left as they are.
            If nW = 0 Then Set_GroundWaterEL(DS.Staging(0).Water, 0, DS.GetNumberOfStages, DS, 0)
        Catch ex As Exception
        End Try
        If DS.GetNumberOfWalls > 0 Then
            For w = 1 To DS.GetNumberOfWalls
                Try
                    ' The excavation-side levels of wall w are saved before the groundwater call
                    ' and written back afterwards. The net result is that only Z changes for this
                    ' wall, while Zexc keeps its value from before the call.
                    Dim theZs(DS.GetNumberOfStages) As Double
                    For s = 0 To DS.GetNumberOfStages
                        theZs(s) = DS.Water(w, s).Zexc
                    Next
                    If nW > 0 Then Set_GroundWaterEL(DS.Staging(w).Water, 0, DS.GetNumberOfStages, DS, nW)
                    For s = 0 To DS.GetNumberOfStages
                        ' Chains the walls: the retained-side level of wall w becomes the
                        ' excavation-side level of wall w-1, so the water between two neighbouring
                        ' walls is one level. For example, if wall 0 has Zexc = -8, wall 1 gets Z
                        ' = -8, unless that stage asks for its own centre water level.
                        If DS.Staging(w).S(s).UseDifferentCenterWaterEL = False Then DS.Water(w, s).Z = DS.Water(w - 1, s).Zexc
                    Next
                    For s = 0 To DS.GetNumberOfStages
                        DS.Water(w, s).Zexc = theZs(s)
                    Next

                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stage objects are assigned by index, so ST must already hold at least N+1 entries. Nstages1
    ''' returns the last stage index: 0 normally, or 3 in demo mode, where stages 0 to 3 are built.
    ''' </summary>
    Public Sub SetUpDefaultStages(ByRef ST As List(Of Stage), ByRef Nstages1 As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim I As Integer
        Dim N As Integer = 0

        Nstages1 = 0
        If VersionDemo Then
            N = 3
            Nstages1 = N
        End If

        For i = 0 To N
            ST(i) = New MOD_StageClass.Stage
            ST(i).SurfaceL = New Dpoint(3) {}
            ST(i).SurfaceR = New Dpoint(3) {}
            ST(i).Name = "Stage " & i
            ' The left surface runs from the project's left edge, at the boring's EL(1) elevation,
            ' to the wall at the wall top. Its inner points sit at one and two thirds of that
            ' span, rounded to 2 decimals. Example: left = -50 and wall X = 0 give X values -50,
            ' -33.33, -16.67 and 0.
            ST(i).SurfaceL(0).X = DS.ProjectInfo.Left
            ST(i).SurfaceL(0).Y = P3.Borings(DS.BoringIndex).EL(1)
            ST(i).SurfaceL(1).X = Math.Round((DS.Staging(0).MyWall.X - ST(i).SurfaceL(0).X) / 3 + ST(i).SurfaceL(0).X, 2)
            ST(i).SurfaceL(2).X = Math.Round((DS.Staging(0).MyWall.X - ST(i).SurfaceL(0).X) * 2 / 3 + ST(i).SurfaceL(0).X, 2)
            ST(i).SurfaceL(3).X = DS.Staging(0).MyWall.x
            ST(i).SurfaceL(1).Y = DS.Staging(0).MyWall.Top
            ST(i).SurfaceL(2).Y = DS.Staging(0).MyWall.Top
            ST(i).SurfaceL(3).Y = DS.Staging(0).MyWall.Top
            ' The right surface starts at the wall's far face (wall X plus section width) and ends
            ' at the project's right edge. Point 2 is placed at 0.66 of the span rather than 2/3.
            ' Example: a start of 2 and a right edge of 50 give a span of 48, so point 1 is at 18
            ' and point 2 at 33.68.
            ST(i).SurfaceR(0).X = DS.Staging(0).MyWall.x + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth()
            ST(i).SurfaceR(3).X = DS.ProjectInfo.Right
            ST(i).SurfaceR(1).X = ST(i).SurfaceR(0).X + Math.Round((ST(i).SurfaceR(3).X - ST(i).SurfaceR(0).X) / 3, 2)
            ST(i).SurfaceR(2).X = ST(i).SurfaceR(0).X + Math.Round(((ST(i).SurfaceR(3).X - ST(i).SurfaceR(0).X) * 0.66), 2)
            ' The excavation side drops 10 units per stage index, so stage 3 lies 30 below the
            ' wall top.
            ST(i).SurfaceR(0).Y = DS.Staging(0).MyWall.Top - 10 * i
            ST(i).SurfaceR(1).Y = DS.Staging(0).MyWall.Top - 10 * i
            ST(i).SurfaceR(2).Y = DS.Staging(0).MyWall.Top - 10 * i
            ST(i).SurfaceR(3).Y = DS.Staging(0).MyWall.Top - 10 * i
            ST(i).FlowNetIsCalculated = False
        Next

        If VersionDemo Then
            N = 2
            If N <= Nstages1 Then
                ' In demo mode, stage 2's left ground gets a fixed break at X = -12, and its three
                ' outer points are raised 10 above their default level.
                ST(N).SurfaceL(2).X = -12.0#
                ST(N).SurfaceL(2).Y = ST(N).SurfaceL(2).Y + 10
                ST(N).SurfaceL(1).Y = ST(N).SurfaceL(2).Y
                ST(N).SurfaceL(0).Y = ST(N).SurfaceL(2).Y

                N = 3
                If N <= Nstages1 Then
                    ST(N).SurfaceL(0).Y = ST(N).SurfaceL(0).Y
                    ST(N).SurfaceL(1).Y = ST(N).SurfaceL(1).Y
                    ST(N).SurfaceR(2).Y = ST(N).SurfaceR(2).Y
                    ST(N).SurfaceR(3).Y = ST(N).SurfaceR(3).Y

                    N = 4
                    If N <= Nstages1 Then
                        ST(N).SurfaceL(0).Y = ST(N).SurfaceL(0).Y + 15
                        ST(N).SurfaceL(1).Y = ST(N).SurfaceL(1).Y + 15
                        ST(N).SurfaceR(2).Y = ST(N).SurfaceR(2).Y - 10
                        ST(N).SurfaceR(3).Y = ST(N).SurfaceR(3).Y - 10
                    End If
                End If
            End If
        End If

        ' Every stage, from 0 through Nstages1, gets exactly one code multiplier entry with
        ' UseCode on, an empty custom slope surface and the default analysis methods for its
        ' index.
        For i = 0 To Nstages1
            ST(i).MultCode.Clear()
            ST(i).MultCode.Add(New MultCodeUse() With {.UseCode = True})
            ST(i).CustomSlopeSurface.Clear()
            ST(i).SetDefaultStageMethods(DS, i, 0)
        Next

        ' The statistical analysis defaults are: off, 400 iterations and 95 confidence.
        DS.STAT_Use = False
        DS.STAT_nITER = 400
        DS.STAT_Confidence = 95
        DS.STAT_AutoSTRconfidence = False

        If VersionDemo Then
            ' The demo project top is placed 20 above stage 0's leftmost ground point, and the
            ' section's two Top values are aligned to it.
            P3.GeneralInfo.Top = ST(0).SurfaceL(0).Y + 20
            DS.MyInfo.Top = P3.GeneralInfo.Top
            DS.ProjectInfo.Top = P3.GeneralInfo.Top
        End If

    End Sub

    ''' <summary>
    ''' Each stored quantity is scaled in place by the factor matching its dimension. Lengths use
    ''' U.L, stresses U.S, gradients U.S/U.L, displacements U.Dx and the drive fluid values U.F/U.L.
    ''' Calling this twice scales twice. Example: with U.L = 0.5, a surface point at (20, -4)
    ''' becomes (10, -2).
    ''' </summary>
    Public Sub ModifyUnits_Stage(ByRef ST As List(Of Stage), ByVal U As UnitConversion, ByVal DoRound As Boolean)
        Dim N, I, J As Integer
        For i = 0 To ST.Count - 1
            N = ST(i).SurfaceL.GetUpperBound(0)
            For j = 0 To N
                ST(i).SurfaceL(j).X *= U.L
                ST(i).SurfaceL(j).Y *= U.L
                If DoRound = True Then ST(i).SurfaceL(j).X = Math.Round(ST(i).SurfaceL(j).X, 3)
                If DoRound = True Then ST(i).SurfaceL(j).Y = Math.Round(ST(i).SurfaceL(j).Y, 3)
            Next
            N = ST(i).SurfaceR.GetUpperBound(0)
            For j = 0 To N
                ST(i).SurfaceR(j).X *= U.L
                ST(i).SurfaceR(j).Y *= U.L
                If DoRound = True Then ST(i).SurfaceR(j).X = Math.Round(ST(i).SurfaceR(j).X, 3)
                If DoRound = True Then ST(i).SurfaceR(j).Y = Math.Round(ST(i).SurfaceR(j).Y, 3)
            Next
            ST(i).ReqToe *= U.L
            ST(i).Zcut *= U.L
            If DoRound = True Then ST(i).ReqToe = Math.Round(ST(i).ReqToe, 3)
            If DoRound = True Then ST(i).Zcut = Math.Round(ST(i).Zcut, 3)
        Next
        For i = 0 To ST.Count - 1

            ' Each pressure diagram scales depth Y by length and P by stress, rounding to 3 and 2
            ' decimals. The loop is bounded by Y, so P needs at least as many entries.
            N = ST(i).DR_PRESS.Y.GetUpperBound(0)
            For j = 0 To N
                ST(i).DR_PRESS.Y(j) *= U.L
                ST(i).DR_PRESS.P(j) *= U.S
                If DoRound = True Then ST(i).DR_PRESS.Y(j) = Math.Round(ST(i).DR_PRESS.Y(j), 3)
                If DoRound = True Then ST(i).DR_PRESS.P(j) = Math.Round(ST(i).DR_PRESS.P(j), 2)
            Next
            N = ST(i).UPRESSL.Y.GetUpperBound(0)
            For j = 0 To N
                ST(i).UPRESSL.Y(j) *= U.L
                ST(i).UPRESSL.P(j) *= U.S
                If DoRound = True Then ST(i).UPRESSL.Y(j) = Math.Round(ST(i).UPRESSL.Y(j), 3)
                If DoRound = True Then ST(i).UPRESSL.P(j) = Math.Round(ST(i).UPRESSL.P(j), 2)
            Next
            N = ST(i).UPRESSR.Y.GetUpperBound(0)
            For j = 0 To N
                ST(i).UPRESSR.Y(j) *= U.L
                ST(i).UPRESSR.P(j) *= U.S
                If DoRound = True Then ST(i).UPRESSR.Y(j) = Math.Round(ST(i).UPRESSR.Y(j), 3)
                If DoRound = True Then ST(i).UPRESSR.P(j) = Math.Round(ST(i).UPRESSR.P(j), 2)
            Next

            ' These values are stress per length, so they take the ratio of factors and are
            ' rounded to 4 decimals.
            ST(i).Drive_TwoStep_RM1 *= (U.S / U.L)
            ST(i).Drive_TwoStep_RM2 *= (U.S / U.L)
            If DoRound = True Then ST(i).Drive_TwoStep_RM1 = Math.Round(ST(i).Drive_TwoStep_RM1, 4)
            If DoRound = True Then ST(i).Drive_TwoStep_RM2 = Math.Round(ST(i).Drive_TwoStep_RM2, 4)

            ST(i).EQ_Ubot *= U.S
            ST(i).EQ_Utop *= U.S
            ST(i).EQ_Zbot *= U.L
            ST(i).EQ_Ztop *= U.L
            ST(i).EQ_DXallowDes *= U.Dx
            ST(i).EQ_aMax *= U.L
            ST(i).EQ_vMax *= U.L
            If DoRound = True Then ST(i).EQ_DXallowDes = Math.Round(ST(i).EQ_DXallowDes, U.rDx)
            If DoRound = True Then ST(i).EQ_aMax = Math.Round(ST(i).EQ_aMax, U.rL)
            If DoRound = True Then ST(i).EQ_vMax = Math.Round(ST(i).EQ_vMax, U.rL)

            ST(i).PassiveMaxPressure *= U.S
            If DoRound = True Then ST(i).PassiveMaxPressure = Math.Round(ST(i).PassiveMaxPressure, U.rS)

            ST(i).Resist_IgnorePasssiveDepth *= U.L
            If DoRound = True Then ST(i).Resist_IgnorePasssiveDepth = Math.Round(ST(i).Resist_IgnorePasssiveDepth, 3)

            ST(i).RES_PassiveSlopeSettings.PressureStart *= U.S
            ST(i).RES_PassiveSlopeSettings.DepthToStart *= U.L
            ST(i).RES_PassiveSlopeSettings.PassiveSlope *= (U.S / U.L)
            ST(i).RES_PassiveSlopeSettings.PassiveSlopeBelowGWT *= (U.S / U.L)
            ST(i).Drive_ActiveSlopeSettingsBelowGrade.PressureStart *= U.S
            ST(i).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope *= (U.S / U.L)
            ST(i).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT *= (U.S / U.L)
            ST(i).Drive_ActiveSlopeSettingsBelowGrade.mH *= (U.S / U.L)
            ' Gradients keep two more decimals than pressures (U.rS + 2), so small slopes are not
            ' rounded to zero after conversion.
            If DoRound = True Then ST(i).RES_PassiveSlopeSettings.PressureStart = Math.Round(ST(i).RES_PassiveSlopeSettings.PressureStart, U.rS)
            If DoRound = True Then ST(i).RES_PassiveSlopeSettings.DepthToStart = Math.Round(ST(i).RES_PassiveSlopeSettings.DepthToStart, U.rL)
            If DoRound = True Then ST(i).RES_PassiveSlopeSettings.PassiveSlope = Math.Round(ST(i).RES_PassiveSlopeSettings.PassiveSlope, U.rS + 2)
            If DoRound = True Then ST(i).RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = Math.Round(ST(i).RES_PassiveSlopeSettings.PassiveSlopeBelowGWT, U.rS + 2)
            If DoRound = True Then ST(i).Drive_ActiveSlopeSettingsBelowGrade.PressureStart = Math.Round(ST(i).Drive_ActiveSlopeSettingsBelowGrade.PressureStart, U.rS)
            If DoRound = True Then ST(i).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope = Math.Round(ST(i).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope, U.rS + 2)
            If DoRound = True Then ST(i).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT = Math.Round(ST(i).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT, U.rS + 2)
            If DoRound = True Then ST(i).Drive_ActiveSlopeSettingsBelowGrade.mH = Math.Round(ST(i).Drive_ActiveSlopeSettingsBelowGrade.mH, U.rS + 2)

            ' Nested settings convert themselves. MinPressureOpts takes no rounding flag, so it is
            ' never rounded here.
            ST(i).ActiveCFS.ModifyUnits(U, DoRound)
            ST(i).PassiveCFS.ModifyUnits(U, DoRound)
            ST(i).SheetPileCorrosionSettings.ModifyUnits(U, DoRound)
            ST(i).MinPressureOpts.ModifyUnits(U)
            ' The drive fluid values use force over length and are not rounded.
            ST(i).mDriveFluid_AboveGWT *= (U.F / U.L)
            ST(i).mDriveFluid_GWT *= (U.F / U.L)
            ' Nothing entries in RollerCompact are skipped, and UnsatSettings and TunnelOpts are
            ' checked for Nothing. The wave, flood, MSE envelope and other nested settings are
            ' called without a check, so they must exist on every stage.
            For Each RC In ST(i).RollerCompact
                If RC IsNot Nothing Then RC.ModifyUnits(U, DoRound)
            Next
            If ST(i).UnsatSettings IsNot Nothing Then ST(i).UnsatSettings.ModifyUnits(U, DoRound)
        Next

        For i = 0 To ST.Count - 1
            ' DX_Clough is a displacement, so it scales by U.Dx and is left unrounded.
            ST(i).DX_Clough *= U.Dx
            ST(i).WaveSettings.ModifyUnits(U, DoRound)
            ST(i).FloodSettings.ModifyUnits(U, DoRound)
            If ST(i).TunnelOpts IsNot Nothing Then ST(i).TunnelOpts.ModifyUnits(U, DoRound)
        Next

        For i = 0 To ST.Count - 1
            ST(i).MSEenvelope_Generic.ModifyUnits(U, DoRound)
            ST(i).MSEenvelope_Strips.ModifyUnits(U, DoRound)
            ST(i).MSEenvelope_WireGrids.ModifyUnits(U, DoRound)
        Next

    End Sub

#End Region
#Region "LINE SURFACE INTERSECTIONS"
    ' THIS ROUTINE FINDS THE SHORTEST DISTANCE BETWEEN A GROUND SURFACE AND A SEARCH LINE
    ' FROM A POINT X0,Y0 IN DESIRED DIRECTION
    Public Function Find_Line_SurfaceIntersection_Closest(ByRef X0 As Double, ByRef Y0 As Double, ByRef m As Double,
                                          ByRef xi As Double, ByRef yi As Double, ByRef Xground() As Double,
                                          ByRef Zground() As Double, ByVal LookFromleft As Boolean) As Boolean

        ' Xground and Zground are parallel arrays of profile points. The function keeps the hit
        ' nearest to X0 on the requested side at or above Y0: LookFromleft accepts hits with X <=
        ' X0, otherwise X >= X0. When nothing is found, xi and yi are left unchanged.
        Dim b, a As Integer
        Dim found As Boolean = False
        Dim Xint, Yint As Double
        Dim yi1 As Double
        Dim xint1 As Double
        Dim t1, t2, t3, t4, t5, t6, tdiff As Double

        Dim p As Double
        Dim distance As Double = Double.MaxValue

        b = Xground.GetUpperBound(0)
        ' For a level search line, every segment whose elevation range contains Y0 gives a
        ' crossing. A vertical segment uses its X, a sloped one is interpolated, and a flat one at
        ' Y0 gives its left end. Example: for the segment (0,10)-(10,0) with Y0 = 5, t3 = -1 and X
        ' = 0 + (-1)(5 - 10) = 5.
        If m = 0 Then
            For a = 0 To b - 1
                t1 = Math.Max(Zground(a), Zground(a + 1))
                t2 = Math.Min(Zground(a), Zground(a + 1))
                If t2 <= Y0 And Y0 <= t1 Then
                    If Xground(a) = Xground(a + 1) Then
                        xint1 = Xground(a)
                        yi1 = Y0
                    Else
                        If t1 <> t2 Then
                            t3 = (Xground(a + 1) - Xground(a)) / (Zground(a + 1) - Zground(a))
                            xint1 = Xground(a) + t3 * (Y0 - Zground(a))
                            yi1 = Y0
                        Else
                            xint1 = Xground(a)
                            yi1 = Y0
                        End If
                    End If
                    If yi1 >= Y0 Then
                        If (LookFromleft And xint1 <= X0) Or (Not LookFromleft And xint1 >= X0) Then
                            p = Math.Abs(xint1 - X0)
                            If p < distance Then
                                distance = p
                                Xint = xint1
                                Yint = yi1
                                found = True
                            End If
                        End If
                    End If
                End If
            Next
        Else
            ' For a sloped line, each consecutive pair of ground points is passed to
            ' LinesIntersect as a segment, and its crossing is compared by horizontal distance
            ' from X0.
            t4 = Xground(0)
            t5 = Zground(0)
            For a = 1 To b
                t6 = Xground(a)
                tdiff = Zground(a)
                If LinesIntersect(X0, Y0, m, t4, t5, t6, tdiff, xint1, yi1) Then
                    If yi1 >= Y0 Then          ' to stop from looking up to get upslope surface instead
                        If (LookFromleft And xint1 <= X0) Or (Not LookFromleft And xint1 >= X0) Then
                            p = Math.Abs(xint1 - X0)
                            If p < distance Then
                                distance = p
                                Xint = xint1
                                Yint = yi1
                                found = True
                            End If
                        End If
                    End If
                End If
                t4 = t6
                t5 = tdiff
            Next
            ' The first ground point itself is also accepted as a hit when, at its X, the line
            ' lies between Y0 and that point's elevation. Example: X0 = 10, Y0 = 0, m = -1 and a
            ' first point at (0,15) give t3 = 10; since 0 <= 10 <= 15 the hit is (0,15), at
            ' distance 10.
            If LookFromleft Then
                t3 = Y0 + m * (Xground(0) - X0)
                If t3 >= Y0 And Zground(0) >= t3 And Xground(0) <= X0 Then
                    xint1 = Xground(0)
                    yi1 = Zground(0)
                    p = Math.Abs(xint1 - X0)
                    If p < distance Then
                        distance = p
                        Xint = xint1
                        Yint = yi1
                        found = True
                    End If
                End If
            End If
            ' This is the mirror of the left-end test, using the last ground point when looking
            ' right.
            If Not LookFromleft Then
                t3 = Y0 + m * (Xground(b) - X0)
                If t3 >= Y0 And Zground(b) >= t3 And Xground(b) >= X0 Then
                    xint1 = Xground(b)
                    yi1 = Zground(b)
                    p = Math.Abs(xint1 - X0)
                    If p < distance Then
                        distance = p
                        Xint = xint1
                        Yint = yi1
                        found = True
                    End If
                End If
            End If
        End If

        If found = True Then
            xi = Xint
            yi = Yint
        End If

        Return found
    End Function

    ' THIS ROUTINE SETS IF EITHER YEarth left or yearth Right must be checked for intersections
    ' AND THEN FINDS THE LINE INTERSECTION WITH THE CHECK YEarth AND RETURNS THE CLOSEST
    Public Function Find_Line_StageIntersection(ByVal LookLeft As Boolean, ByRef X0 As Double, ByRef Y0 As Double,
                                            ByRef m As Double, ByRef ST As Stage, ByRef xi As Double,
                                            ByRef yi As Double) As Boolean
        ' The result comes from the stage's left surface when LookLeft is set, otherwise from its
        ' right surface. Beyond the outer end point the ground is treated as level at that point's
        ' elevation, so a line passing under the outer point meets that extension instead of a
        ' segment.
        Dim b, a As Integer
        Dim found As Boolean
        Dim xint2, yi2, x1, y1, z, t, t0 As Double

        If LookLeft Then
            b = ST.SurfaceL.GetUpperBound(0)
            ' z is the line's elevation at the outer left point. If the ground there is higher,
            ' the crossing with the level extension is X = (Y - Y0)/m + X0. Example: X0 = 0, Y0 =
            ' 0, m = -0.5 and a point at (-20,15) give z = 10 < 15, so the crossing is at X = -30,
            ' Y = 15.
            z = Y0 + m * (ST.SurfaceL(0).X - X0)
            If ST.SurfaceL(0).Y > z Then
                ' A line rising to the right falls further to the left, and a level line stays
                ' below it, so neither reaches the level ground beyond the edge.
                If m >= 0 Then Return False
                found = True
                yi2 = ST.SurfaceL(0).Y
                xint2 = (yi2 - Y0) / m + X0
            Else
                x1 = ST.SurfaceL(0).X
                y1 = ST.SurfaceL(0).Y
                ' Segments are walked from the outer left point inward, and the first crossing
                ' LinesIntersect reports is returned, not necessarily the one closest to X0.
                For a = 1 To b
                    t = ST.SurfaceL(a).X
                    t0 = ST.SurfaceL(a).Y
                    found = LinesIntersect(X0, Y0, m, x1, y1, t, t0, xint2, yi2)
                    If found = True Then
                        Exit For
                    End If
                    x1 = t
                    y1 = t0
                Next
                If found = False Then Return False
            End If
        End If
        ' This is the mirror for the right surface. Its outer point is the last one, so a level
        ' extension is only reached by a line rising to the right (m > 0).
        If Not LookLeft Then
            b = ST.SurfaceR.GetUpperBound(0)
            z = Y0 + m * (ST.SurfaceR(b).X - X0)
            If ST.SurfaceR(b).Y > z Then
                If m <= 0 Then Return False
                found = True
                yi2 = ST.SurfaceR(b).Y
                xint2 = (yi2 - Y0) / m + X0
            Else
                x1 = ST.SurfaceR(0).X
                y1 = ST.SurfaceR(0).Y
                For a = 1 To b
                    t = ST.SurfaceR(a).X
                    t0 = ST.SurfaceR(a).Y
                    found = LinesIntersect(X0, Y0, m, x1, y1, t, t0, xint2, yi2)
                    If found = True Then
                        Exit For
                    End If
                    x1 = t
                    y1 = t0
                Next
            End If
        End If


        If found = True Then
            xi = xint2
            yi = yi2

        End If

        Return found
    End Function

    ' THIS ROUTINE FINDS THE FIRST LINE SURFACE INTERSECTION RIGHT OR LEFT ALONG SEARCH LINE
    Public Function Find_Line_SurfaceIntersection(ByRef X0 As Double, ByRef Y0 As Double, ByRef m As Double,
                                          ByRef xi As Double, ByRef yi As Double, ByRef Xground() As Double,
                                          ByRef Zground() As Double, ByVal LookFromleft As Boolean) As Boolean

        ' Unlike the closest-hit search, this returns the first crossing met while scanning the
        ' ground in the search direction. xi and yi are written only on success.
        Dim b, a As Integer
        Dim found1 As Boolean = False
        Dim yi2 As Double
        Dim xint2 As Double
        Dim t1, t2, t3, t4, t5, t6 As Double
        Dim tdiff As Double

        b = Xground.GetUpperBound(0)

        ' For a level line looking from the left, segments are scanned left to right, starting
        ' from the first one whose left end is at or right of X0 and whose elevation range
        ' contains Y0.
        If m = 0 Then
            If LookFromleft Then  ' FROM LEFT GO RIGHT
                For a = 0 To b - 1
                    If Xground(a) >= X0 Then
                        t1 = Math.Max(Zground(a), Zground(a + 1))
                        t2 = Math.Min(Zground(a), Zground(a + 1))
                        If t2 <= Y0 And Y0 <= t1 Then
                            yi2 = Y0

                            If Xground(a) = Xground(a + 1) Then  'vertical line instersection be mindful of this
                                xint2 = Xground(a)
                            Else
                                If t1 <> t2 Then
                                    t3 = (Xground(a + 1) - Xground(a)) / (Zground(a + 1) - Zground(a))
                                    xint2 = Xground(a) + t3 * (Y0 - Zground(a))
                                Else
                                    xint2 = Xground(a)
                                End If

                            End If
                            found1 = True
                            Exit For
                        End If
                    ElseIf (Xground(a) < X0 And X0 < Xground(a + 1)) Then


                        If (Zground(a + 1) <> Zground(a)) Then  ' AND then look for falling slope below horizontal search line  ' new 1/10/2014
                            t1 = Math.Max(Zground(a + 1), Zground(a))  ' new 1/10/2014
                            t2 = Math.Min(Zground(a + 1), Zground(a))  ' new 1/10/2014
                            If (Y0 <= t1 And Y0 >= t2) Then
                                t3 = (Xground(a + 1) - Xground(a)) / (Zground(a + 1) - Zground(a))
                                xint2 = Xground(a) + t3 * (Y0 - Zground(a))
                                yi2 = Y0
                                found1 = True
                                Exit For
                            End If
                        End If
                    End If
                Next
            Else
                ' Looking from the right, segments are scanned from the last one back toward the
                ' first. Only the segment's left end is compared with X0, so a segment that spans
                ' X0 can also match.
                For a = b - 1 To 0 Step -1
                    If Xground(a) <= X0 Then
                        t1 = Math.Max(Zground(a), Zground(a + 1))
                        t2 = Math.Min(Zground(a), Zground(a + 1))
                        If t2 <= Y0 And Y0 <= t1 Then
                            If t1 = t2 And m = 0 Then Continue For     ' WHEN LOOKING LEFT ONLY NO PRIOR SURFACE DISCONTINUITIES
                            yi2 = Y0
                            If Xground(a) = Xground(a + 1) Then  'vertical line instersection be mindful of this
                                xint2 = Xground(a)
                            Else
                                If t1 <> t2 Then
                                    t3 = (Xground(a + 1) - Xground(a)) / (Zground(a + 1) - Zground(a))
                                    xint2 = Xground(a) + t3 * (Y0 - Zground(a))
                                Else
                                    xint2 = Zground(a) + t1 * (Y0 - Zground(a))
                                End If

                            End If
                            found1 = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Else
            ' For a sloped line, the left end is checked first. If the ground at Xground(0) is
            ' above the line and m is negative, the line meets the level extension left of the
            ' profile at X = (Zground(0) - Y0)/m + X0.
            t3 = Y0 + m * (Xground(0) - X0)

            If Zground(0) > t3 Then               ' SHOULD LOOP BACK TO BEGINING TO GO TO THE LEFT FOR VERTICAL PASSIVE props
                If m > 0 Then
                    found1 = False
                Else
                    yi2 = Zground(0)
                    xint2 = (yi2 - Y0) / m + X0
                    found1 = True
                End If
            End If
            If found1 = False Then
                t4 = Xground(0)
                t5 = Zground(0)
                ' Otherwise the first segment crossing in left-to-right order is taken.
                For a = 1 To b
                    t6 = Xground(a)
                    tdiff = Zground(a)
                    found1 = LinesIntersect(X0, Y0, m, t4, t5, t6, tdiff, xint2, yi2)
                    If found1 = True Then
                        Exit For
                    End If
                    t4 = t6
                    t5 = tdiff
                Next
                ' With no segment crossing, the last point is treated as level ground extending to
                ' the right. Only a rising line (m > 0) that is still below that point meets it,
                ' at X = (Zground(b) - Y0)/m + X0.
                If found1 = False Then
                    t3 = Y0 + m * (Xground(b) - X0)
                    If Zground(b) > t3 Then
                        If m < 0 Then Return False
                        yi2 = Zground(b)
                        xint2 = (yi2 - Y0) / m + X0
                        found1 = True
                    Else
                        ' this line continues the same indefinitely after last point no intersection
                    End If
                End If
            End If


        End If

        If found1 = True Then
            xi = xint2
            yi = yi2

        End If

        Return found1
    End Function

#End Region
End Module
End Namespace
