' Decides whether a sloping ground surface beside the wall calls for a wedge analysis, then runs
' the chosen active or passive pressure routine and turns wedge results into wall surcharges. The
' check functions walk the stage's left or right surface polyline (SurfaceL or SurfaceR) against a
' line or distance set by Amult. They use the wall's node elevations and its top and length.
' Check_Slope_Active_Solution and CalculateSurchargesFromWedgeSolution both run
' CalculateWedgeAnalysisActive. The active path then writes pressures into the WallResults or,
' through a surcharge difference, into its QpresI and QpresJ arrays for stage MyN.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports MathNet.Numerics.LinearAlgebra.Factorization

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator




    ''' <summary>
    ''' Passive-side check: when a wedge is needed, runs either a wedge routine or the PassiveCFS
    ''' thrust analysis, as the stage's WedgeSettings choose. When no wedge is needed, it computes
    ''' nothing.
    ''' </summary>
    Public Sub Check_Slope_Passive_Solution(ByVal MyN As Integer, ByRef myW As WallResults, ByRef GWT As GroundWaterStageData, ByVal Amult As Double, ByRef MyST As Stage,
                                            ByRef MySTF As Stage,
                                            ByVal R_Side As Integer, ByVal i_Exc1 As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode,
                                            ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef TXT_UP As TextBox, ByRef MyFRM As FormMainNew, ByRef OptShowInFRM As Boolean,
                                             ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep, ByVal Windex As Integer,
                                            Optional UseSingleResistingAngle As Boolean = True)

        Dim i As Integer
        ' Height between node i_Exc1 and node Nd; Amult times this height is the horizontal reach
        ' searched for sloping points.
        Dim dEl As Double = myW.RES.EL(i_Exc1) - myW.RES.EL(myW.Nd)

        Dim UseWedge As Boolean = False
        Dim TopSlopeEL As Double
        Dim i_EndSlope As Integer
        Dim dx As Double
        Dim QU() As Double

        ' Turning off the single resisting angle forces a wedge and skips all surface geometry
        ' checks.
        If UseSingleResistingAngle = False Then
            UseWedge = True
        Else

            'if passive slope, we need to check and see if a wedge can form
            'only necessary in special circumstances
            'only go with thrust solution if 1 skin line, all retained at 0 angle, and there is a flat portion of slope at the base.

            If R_Side = 1 Then

                ' On the right side the polyline's first point sets the reference elevation, so
                ' any point at a different elevation counts as slope.
                TopSlopeEL = MyST.SurfaceR(0).Y
                ' When the reference elevation is at or below the wall toe (Top minus L), no wedge
                ' is used and the geometry loop is skipped.
                If TopSlopeEL <= MyWi.Top - MyWi.L Then UseWedge = False : GoTo ProceedToCalculation
                i_EndSlope = MyST.SurfaceR.GetUpperBound(0)

                For i = 0 To i_EndSlope
                    ' Horizontal distance of the surface point from the right face of the wall (X
                    ' plus W). Example: EL(i_Exc1)=10, EL(Nd)=0 and Amult=2 give dEl=10, so a
                    ' point 15 away with a different elevation sets a wedge and one 25 away does
                    ' not.
                    dx = MyST.SurfaceR(i).X - MyWi.X - MyWi.W
                    If dx <= Amult * dEl And MyST.SurfaceR(i).Y <> TopSlopeEL Then UseWedge = True
                Next i

            End If

            ' Mirror of the right-side check: the last point of SurfaceL is the reference
            ' elevation, and the toe test uses myW.RES rather than MyWi.
            If R_Side = -1 Then

                i_EndSlope = MyST.SurfaceL.GetUpperBound(0)
                TopSlopeEL = MyST.SurfaceL(i_EndSlope).Y
                If TopSlopeEL <= myW.RES.Top - myW.RES.L Then
                    UseWedge = False
                Else

                    For i = i_EndSlope To 0 Step -1
                        ' Distance is measured leftward from the wall's X, with no width added.
                        dx = MyWi.X - MyST.SurfaceL(i).X
                        If dx <= Amult * dEl And MyST.SurfaceL(i).Y <> TopSlopeEL Then UseWedge = True
                    Next i

                End If

            End If
        End If

ProceedToCalculation:

        ' A 3D resisting analysis always takes the wedge branch, whatever the geometry checks
        ' found.
        If MyST.RES_Use3D = True Then UseWedge = True

        ' QU holds one value per node, indices 0 to Nd, and receives the wedge routine's output.
        ReDim QU(myW.Nd)

        If UseWedge = True Then
            ' For 3D the empty branch falls through to the thrust analysis below, because
            ' WedgeAnalysisType is not consulted.
            If MyST.RES_Use3D = True Then

            Else

                ' Type 0 runs a wedge routine and skips the thrust analysis. Type 1 falls through
                ' to the PassiveCFS thrust analysis. Any other type does neither.
                Select Case MyST.WedgeSettings.WedgeAnalysisType

                    Case 0
                        'Check what wedg methods allowed, if wedge optimization is on.... then do optimization routine!
                        If MyST.WedgeSettings.UseWedgeOptimization = False Then
                            ' The optimization flag picks between the plain wedge routine and the
                            ' Newton-Raphson optimized one, and the flag itself is passed on too.
                            Calculate_PassiveP_Slope_Wall(MyN, R_Side, myW, GWT, MyST, MySTF, P3.Borings(DS.BoringIndex), False,
                                QU, MyU, MySoils, tempUserCode, DS, MyST.WedgeSettings.UseWedgeOptimization, UseCustomLineMode, MyWi, P3)
                        Else
                            Calculate_PassiveP_Slope_Wall_NewtonRapsonOpt(MyN, R_Side, myW, GWT, MyST, MySTF, P3.Borings(DS.BoringIndex), False,
                                QU, MyU, MySoils, tempUserCode, DS, MyST.WedgeSettings.UseWedgeOptimization, UseCustomLineMode, MyWi, P3)
                        End If
                        GoTo SkipThrustAnalysis

                    Case 1

                    Case Else
                        GoTo SkipThrustAnalysis

                End Select
            End If

            ' The thrust analysis follows the 3D flag, but ShapeType 2 always forces 2D.
            MyST.PassiveCFS.Is3D = MyST.RES_Use3D
            If DS.ShapeType = 2 Then MyST.PassiveCFS.Is3D = False

            ' ShapeType 1 takes the 3D width from the excavation length.
            If DS.ShapeType = 1 Then MyST.PassiveCFS.Width3D = DS.ExcavationLength

            MyST.PassiveCFS.AnalyzeWallThrustsPassive(MyN, myW, R_Side, MyST, DS, P3.Borings(DS.BoringIndex), MySoils, TXT_UP, MyFRM, True, OptShowInFRM, MyST.EQ_Use, P3, Windex)

SkipThrustAnalysis:
        End If


    End Sub

    ''' <summary>
    ''' Active-side check. It returns True, boxed as Object, only when the geometry or
    ''' Wedge_ForceACT led to a run of CalculateWedgeAnalysisActive. Its results go into myW and
    ''' MyST rather than into the return value.
    ''' </summary>
    Public Function Check_Slope_Active_Solution(ByVal MyN As Integer, ByRef myW As WallResults, ByRef GWT As GroundWaterStageData, ByVal Amult As Double, ByRef MyST As Stage,
                                                ByRef MySTF As Stage, ByVal DR_Side As Integer, ByVal i_Exc1 As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil),
                                                 ByRef tempUserCode As General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TXT_Up As TextBox, ByRef UseCustomLineMode As Boolean,
                                                  ByRef MyFRM As FormMainNew, ByRef OptShowInFRM As Boolean, ByRef OptAllow3D As Boolean, ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter,
                                                ByRef P3 As Project3D_Deep, ByRef Windex As Integer) As Object

        Dim i As Integer
        ' Height from the top node to node i_Exc1. It is computed here, but the checks below use
        ' EL at node Nd.
        Dim dEl As Double = myW.RES.EL(0) - myW.RES.EL(i_Exc1)
        Dim UseWedge As Boolean = False
        Dim TopSlopeEL As Double
        Dim n_Seg As Integer
        Dim i_EndSlope As Integer
        Dim dx As Double

        Dim Ls As Double
        Dim p1x As Double, p1y As Double, p2x As Double, p2y As Double, P3x As Double, P3y As Double, P4x As Double, P4y As Double
        Dim iEx_Seg As Boolean = False
        Dim Ddx As Double, Ddy As Double, Xint As Double, Yint As Double
        Dim DoingNewCheck As Boolean = False
        Dim txtOut As String
        Dim xt As Double, yt As Double, xct As Double, yct As Double

        Dim EL As Double
        Dim doCheck As Boolean = True

        If DR_Side = 1 Then

            TopSlopeEL = MyST.SurfaceR(0).Y
            i_EndSlope = MyST.SurfaceR.GetUpperBound(0)
            ' The test line starts at the wall's right face (X plus W) at the elevation of node
            ' Nd.
            xt = Winst.X + Winst.W
            EL = myW.RES.EL(myW.Nd)

            ' When the surface top is at or below the wall toe, the slope checks are skipped,
            ' though Wedge_ForceACT can still force a wedge.
            If TopSlopeEL <= myW.RES.Top - myW.RES.L Then UseWedge = False : GoTo withWedge

            ' Positive step for the right side; the left side passes the negative value, so the
            ' test line leans away from the wall on each side.
            Ddx = (1 / Amult)

            For i = 0 To i_EndSlope - 1

                p1x = MyST.SurfaceR(i).X
                p2x = MyST.SurfaceR(i + 1).X
                p1y = MyST.SurfaceR(i).Y
                p2y = MyST.SurfaceR(i + 1).Y

                ' Tests the line from (xt, EL) with step Ddx against segment i. xct and yct are
                ' passed in with the segment for the crossing.
                iEx_Seg = LinesIntersect(xt, EL, Ddx, p1x, p1y, p2x, p2y, xct, yct)

                ' Only segments with at least one end off the reference elevation count; fully
                ' flat segments at the top never set a wedge.
                If p1y <> TopSlopeEL Or p2y <> TopSlopeEL Then
                    If iEx_Seg = True Then
                        UseWedge = True
                    Else

                        'possibly the line starts and ends at the same point...
                        If p1x <= xt + myW.RES.L And p2x <= xt + myW.RES.L Then UseWedge = True

                    End If
                End If

            Next i
            ' iEx_Seg holds only the last segment's result here. When that was False, any change
            ' in elevation between adjacent points anywhere on the surface still sets a wedge.
            If iEx_Seg = False Then
                'maybe the sand line of the section is flat, but no segments cross.  if so then just use the EA solutions
                For i = 0 To i_EndSlope - 1
                    p1y = MyST.SurfaceR(i).Y
                    p2y = MyST.SurfaceR(i + 1).Y
                    If p1y <> p2y Then UseWedge = True : Exit For
                Next i
            End If


        End If

        ' Left side: same checks with the last polyline point as reference, the test line starting
        ' at RES.x, and no fallback on segment endpoints.
        If DR_Side = -1 Then

            i_EndSlope = MyST.SurfaceL.GetUpperBound(0)
            TopSlopeEL = MyST.SurfaceL(i_EndSlope).Y

            If TopSlopeEL <= myW.RES.Top - myW.RES.L Then UseWedge = False : GoTo withWedge

            xt = myW.RES.x
            EL = myW.RES.EL(myW.Nd)
            Ddx = (-1 / Amult)
            For i = 0 To i_EndSlope - 1

                p1x = MyST.SurfaceL(i).X
                p2x = MyST.SurfaceL(i + 1).X
                p1y = MyST.SurfaceL(i).Y
                p2y = MyST.SurfaceL(i + 1).Y

                iEx_Seg = LinesIntersect(xt, EL, Ddx, p1x, p1y, p2x, p2y, xct, yct)

                If p1y <> TopSlopeEL Or p2y <> TopSlopeEL Then
                    If iEx_Seg = True Then
                        UseWedge = True
                    End If
                End If
            Next i

            If iEx_Seg = False Then
                'maybe the sand line of the section is flat, but no segments cross.  if so then just use the EA solutions
                For i = 0 To i_EndSlope - 1
                    p1y = MyST.SurfaceL(i).Y
                    p2y = MyST.SurfaceL(i + 1).Y
                    If p1y <> p2y Then UseWedge = True : Exit For
                Next i
            End If
        End If

withWedge:

        ' This setting forces the wedge analysis even after an early jump for a low surface.
        If MyST.WedgeSettings.Wedge_ForceACT Then UseWedge = True

        Dim QU() As Double
        ReDim QU(myW.Nd)
        Dim RanAPP_Check As Boolean = False

        If UseWedge = True Then
            ' The wedge routine's output goes into the local QU array, and no surcharges are
            ' included in either direction.
            CalculateWedgeAnalysisActive(MyN, myW, GWT, Amult, MyST, MySTF, DR_Side, i_Exc1, MyU, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode, MyFRM, OptShowInFRM, OptAllow3D, Winst, MyScratch, P3, Windex, QU, False, False)

            RanAPP_Check = True

        End If

        Check_Slope_Active_Solution = RanAPP_Check 'no array item returned - this is the update check only.

    End Function

    ''' <summary>
    ''' Active pressure dispatcher. When UseDistributionAngleActive is False, WedgeAnalysisType
    ''' picks the method: 0 runs a Culmann-style routine and 1 runs the ActiveCFS thrust analysis.
    ''' When it is True, the vertical-stress Ka approach runs instead. Only the type 0 routines
    ''' receive pp and the surcharge flags.
    ''' </summary>
    Public Sub CalculateWedgeAnalysisActive(ByVal MyN As Integer, ByRef myW As WallResults, ByRef GWT As GroundWaterStageData, ByVal Amult As Double, ByRef MyST As Stage,
                                     ByRef MySTF As Stage, ByVal DR_Side As Integer, ByVal i_Exc1 As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil),
                                                                                 ByRef tempUserCode As General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                                                 ByRef TXT_Up As TextBox, ByRef UseCustomLineMode As Boolean, ByRef MyFRM As FormMainNew, ByRef OptShowInFRM As Boolean, ByRef OptAllow3D As Boolean,
                                                                                 ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter,
                                                                                 ByRef P3 As Project3D_Deep, ByRef Windex As Integer, ByRef pp() As Double,
                                                                                 ByVal IncludeSurchargesY As Boolean, ByVal IncludeSurchargesX As Boolean)


        If MyST.WedgeSettings.UseDistributionAngleActive = False Then

            Select Case MyST.WedgeSettings.WedgeAnalysisType

                Case 0
                    ' CulmansApproach 0 runs the CFS wedge, 1 the plain wedge and 2 the
                    ' Newton-Raphson CFS wedge; any other value runs nothing.
                    Select Case MyST.WedgeSettings.CulmansApproach
                        Case 0
                            Calculate_ActiveP_Slope_Wall_WithActiveCFS(MyN, DR_Side, myW, GWT, MyST, MySTF, P3.Borings(DS.BoringIndex), False,
                                                                      pp, MyU, MySoils, tempUserCode, DS, MyST.WedgeSettings.UseWedgeOptimization, TXT_Up, UseCustomLineMode, Winst, MyScratch, P3, 0,
                                                                       IncludeSurchargesY, IncludeSurchargesX)
                        Case 1
                            Calculate_ActiveP_Slope_Wall(MyN, DR_Side, myW, GWT, MyST, MySTF, P3.Borings(DS.BoringIndex), False,
                                                                      pp, MyU, MySoils, tempUserCode, DS, MyST.WedgeSettings.UseWedgeOptimization, TXT_Up, UseCustomLineMode, Winst, MyScratch, P3)
                        Case 2
                            Calculate_ActiveP_Slope_Wall_WithActiveCFS_NewtonRapson(MyN, DR_Side, myW, GWT, MyST, MySTF, P3.Borings(DS.BoringIndex), False,
                                                                      pp, MyU, MySoils, tempUserCode, DS, False, TXT_Up, UseCustomLineMode, Winst, MyScratch, P3, 0,
                                                                       IncludeSurchargesY, IncludeSurchargesX)

                    End Select
                ' Same 3D rules as the passive thrust analysis, with one more condition below.
                Case 1

                    'active cfs calculation
                    MyST.ActiveCFS.Is3D = MyST.Drive_Use3D
                    If DS.ShapeType = 2 Then MyST.ActiveCFS.Is3D = False
                    If DS.ShapeType = 1 Then MyST.ActiveCFS.Width3D = DS.ExcavationLength

                    ' Callers can forbid 3D, which overrides the stage's Drive_Use3D.
                    If OptAllow3D = False Then MyST.ActiveCFS.Is3D = False

                    MyST.ActiveCFS.AnalyzeWallThrustsActive(MyN, myW, DR_Side, MyST, DS, P3.Borings(DS.BoringIndex), MySoils, TXT_Up, MyFRM, True, OptShowInFRM, MyST.EQ_Use, True,
                                                        MyScratch, False, P3, Windex)
            End Select
        Else

            'active cfs calculation
            MyST.ActiveCFS.CheckSlopeActive_VerticalStressKaApproach(MyN, DR_Side, myW, GWT, MyST, P3.Borings(DS.BoringIndex), MySoils, tempUserCode, 0, DS, Winst, P3)

        End If

    End Sub

    ''' <summary>
    ''' Runs the same segment tests as Check_Slope_Active_Solution without the toe shortcut or the
    ''' fallback pass. Its True result means a sloping segment met the test, so True means the
    ''' surface is not level there. Sides other than 1 or -1 return False.
    ''' </summary>
    Public Function CheckIsLevel(ByRef MyST As Stage, ByRef MyW As WallResults, ByVal n_SIDE As Integer, ByVal Amult As Double, ByVal i_EXC1 As Integer) As Boolean

        Dim i As Integer
        Dim dEl As Double = MyW.RES.EL(0) - MyW.RES.EL(i_EXC1)
        Dim UseWedge As Boolean = False
        Dim TopSlopeEL As Double
        Dim n_Seg As Integer
        Dim Ls As Double
        Dim p1x As Double, p1y As Double, p2x As Double, p2y As Double, P3x As Double, P3y As Double, P4x As Double, P4y As Double
        Dim iEx_Seg As Boolean = False
        Dim Ddx As Double, Ddy As Double, Xint As Double, Yint As Double
        Dim txtOut As String
        Dim xt As Double, yt As Double, xct As Double, yct As Double
        Dim EL As Double

        If n_SIDE = 1 Then

            TopSlopeEL = MyST.SurfaceR(0).Y
            n_Seg = MyST.SurfaceR.GetUpperBound(0)
            xt = MyW.RES.x + MyW.RES.x
            EL = MyW.RES.EL(MyW.Nd)
            Ddx = (1 / Amult)

            For i = 0 To n_Seg - 1

                p1x = MyST.SurfaceR(i).X
                p2x = MyST.SurfaceR(i + 1).X
                p1y = MyST.SurfaceR(i).Y
                p2y = MyST.SurfaceR(i + 1).Y

                iEx_Seg = LinesIntersect(xt, EL, Ddx, p1x, p1y, p2x, p2y, xct, yct)

                ' As in the active check, only non-flat segments can set the result, either by
                ' crossing the test line or, on the right side, by lying within RES.L of xt.
                If p1y <> TopSlopeEL Or p2y <> TopSlopeEL Then
                    If iEx_Seg = True Then
                        UseWedge = True
                    Else

                        'possibly the line starts and ends at the same point...
                        If p1x <= xt + MyW.RES.L And p2x <= xt + MyW.RES.L Then UseWedge = True

                    End If
                End If

            Next i
        End If

        ' Left side takes the polyline's last point as reference and tests with a negative step.
        If n_SIDE = -1 Then

            n_Seg = MyST.SurfaceL.GetUpperBound(0)
            TopSlopeEL = MyST.SurfaceL(n_Seg).Y
            xt = MyW.RES.x
            EL = MyW.RES.EL(MyW.Nd)
            Ddx = (-1 / Amult)
            For i = 0 To n_Seg - 1

                p1x = MyST.SurfaceL(i).X
                p2x = MyST.SurfaceL(i + 1).X
                p1y = MyST.SurfaceL(i).Y
                p2y = MyST.SurfaceL(i + 1).Y

                iEx_Seg = LinesIntersect(xt, EL, Ddx, p1x, p1y, p2x, p2y, xct, yct)

                If p1y <> TopSlopeEL Or p2y <> TopSlopeEL Then
                    If iEx_Seg = True Then
                        UseWedge = True

                    End If
                End If
            Next i

        End If

        CheckIsLevel = UseWedge

    End Function
    ''' <summary>
    ''' Returns True only when every point has the same Y. An array with one point, or with none, is
    ''' level, since the loop never runs.
    ''' </summary>
    Public Function CheckSurfaceIsLevel(ByRef S() As Dpoint) As Boolean

        Dim returnVal As Boolean = False

        Try
            Dim i As Integer
            Dim n As Integer = S.GetUpperBound(0)
            For i = 1 To n
                ' Exit Function returns the function's own default value, False, because returnVal
                ' is not returned on this path.
                If S(i).Y <> S(i - 1).Y Then Exit Function
            Next i
            ' An exception, such as an array that is Nothing, is caught and leaves the result
            ' False.
            returnVal = True
        Catch ex As Exception

        End Try

        Return returnVal

    End Function

    ''' <summary>
    ''' Works out wall surcharges from wedge solutions for the active side, using the method in
    ''' DS.OptUseDistributionSurchargeApproachLEM. Approach 11 compares a wedge run without
    ''' surcharges against one with vertical surcharges and applies the difference to myW.
    ''' AddSurcharges decides whether that difference is added to or replaces the current values.
    ''' </summary>
    Public Sub CalculateSurchargesFromWedgeSolution(ByRef WedgeIsCalculated As Boolean, ByVal MyN As Integer, ByRef myW As WallResults, ByRef GWT As GroundWaterStageData, ByVal Amult As Double, ByRef MyST As Stage,
                                    ByRef MySTF As Stage, ByVal DR_Side As Integer, ByVal i_Exc1 As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                            ByRef TXT_Up As TextBox, ByRef UseCustomLineMode As Boolean, ByRef MyFRM As FormMainNew, ByRef OptShowInFRM As Boolean, ByRef OptAllow3D As Boolean,
                                                            ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef Windex As Integer, ByVal AddSurcharges As Boolean)

        Dim i As Integer
        Dim dEl As Double = myW.RES.EL(0) - myW.RES.EL(i_Exc1)
        Dim UseWedge As Boolean = False
        Dim TopSlopeEL As Double
        Dim n_Seg As Integer
        Dim i_EndSlope As Integer
        Dim dx As Double
        Dim Ls As Double
        Dim p1x As Double, p1y As Double, p2x As Double, p2y As Double, P3x As Double, P3y As Double, P4x As Double, P4y As Double
        Dim iEx_Seg As Boolean = False
        Dim Ddx As Double, Ddy As Double, Xint As Double, Yint As Double
        Dim txtOut As String
        Dim DoingNewCheck As Boolean = False
        Dim xt As Double, yt As Double, xct As Double, yct As Double
        Dim Qu() As Double
        Dim EL As Double
        Dim UseSurfaceLineData As Boolean = False
        Dim ForceInside As Boolean = True

        If DR_Side = 1 Then

            TopSlopeEL = MyST.SurfaceR(0).Y
            n_Seg = MyST.SurfaceR.GetUpperBound(0)
            xt = myW.RES.x + myW.RES.x
            EL = myW.RES.EL(myW.Nd)

            ' A surface top at or below the toe ends the routine with no surcharge change.
            If TopSlopeEL <= myW.RES.Top - myW.RES.L Then UseWedge = False : Exit Sub

            Ddx = (1 / Amult)

            For i = 0 To n_Seg - 1

                p1x = MyST.SurfaceR(i).X
                p2x = MyST.SurfaceR(i + 1).X
                p1y = MyST.SurfaceR(i).Y
                p2y = MyST.SurfaceR(i + 1).Y

                iEx_Seg = LinesIntersect(xt, EL, Ddx, p1x, p1y, p2x, p2y, xct, yct)

                If p1y <> TopSlopeEL Or p2y <> TopSlopeEL Then
                    If iEx_Seg = True Then
                        UseWedge = True
                    Else

                        'possibly the line starts and ends at the same point...
                        If p1x <= xt + myW.RES.L + p2x <= xt + myW.RES.L Then UseWedge = True

                    End If
                End If

            Next i
            ' Whatever the segment tests found, UseWedge ends True here, so any side that passes
            ' the toe test goes on to the surcharge calculation.
            UseWedge = True
        End If


        If DR_Side = -1 Then

            n_Seg = MyST.SurfaceL.GetUpperBound(0)
            TopSlopeEL = MyST.SurfaceL(n_Seg).Y
            ' Same early exit for the left side when the top is at or below the toe.
            If TopSlopeEL <= myW.RES.Top - myW.RES.L Then UseWedge = False : Exit Sub
            xt = myW.RES.x
            EL = myW.RES.EL(myW.Nd)
            Ddx = (-1 / Amult)

            For i = 0 To n_Seg - 1

                p1x = MyST.SurfaceL(i).X
                p2x = MyST.SurfaceL(i + 1).X
                p1y = MyST.SurfaceL(i).Y
                p2y = MyST.SurfaceL(i + 1).Y

                iEx_Seg = LinesIntersect(xt, EL, Ddx, p1x, p1y, p2x, p2y, xct, yct)

                If p1y <> TopSlopeEL Or p2y <> TopSlopeEL Then
                    If iEx_Seg = True Then
                        UseWedge = True

                    End If
                End If
            Next i
            ' As on the right, the segment results are overridden and the wedge is always used.
            UseWedge = True
        End If

        ' Work array sized by GetNd for the approach 9 and 10 routines.
        ReDim Qu(myW.GetNd)

        ' The wedge routines in approaches 9 and 10 receive a clone of the design section's boring
        ' rather than P3.Borings itself.
        Dim BorRef1 As Boring = P3.Borings(DS.BoringIndex).Clone(False, False)

        Select Case DS.OptUseDistributionSurchargeApproachLEM

            ' Approaches 9 and 10 run the same routine and differ only in the final flag, which
            ' turns the surcharge on or off.
            Case 9 'wedge with FS reduced and surcharge added by angle, wp no change
                Calculate_ActiveP_Slope_Wall_WithActiveCFS_NewtonRapson_AndSurcharge(MyN, DR_Side, myW, GWT, MyST, MySTF, BorRef1, False,
                                                                      Qu, MyU, MySoils, tempUserCode, DS, False, TXT_Up, UseCustomLineMode, Winst, MyScratch, P3, 0,
                                                                       True)

            Case 10 'wedge with FS change no surcharge, wp reduced by angle
                Calculate_ActiveP_Slope_Wall_WithActiveCFS_NewtonRapson_AndSurcharge(MyN, DR_Side, myW, GWT, MyST, MySTF, BorRef1, False,
                                                                      Qu, MyU, MySoils, tempUserCode, DS, False, TXT_Up, UseCustomLineMode, Winst, MyScratch, P3, 0,
                                                                       False)

            ' Approach 11 works on copies: myWmain holds the base solution and myWbase the
            ' solution with surcharges, so myW changes only through the final difference.
            Case 11

                Dim myWmain As WallResults
                Dim myWbase As New WallResults
                Dim myStage As New Stage

                ' The stage copy is forced to the Newton-Raphson CFS wedge with no distribution
                ' angle, no pressure rating and no smoothing, so both runs use the same method.
                MyST.Copy(myStage, True, True, True, True)
                With myStage
                    .WedgeSettings.UseDistributionAngleActive = False
                    .WedgeSettings.CulmansApproach = 2
                    .WedgeSettings.UsePressureRatingMethod = False
                    .WedgeSettings.UseActivePressureSmoothing = False
                End With

                Dim QuPre(myW.GetNd) As Double 'Surcharge array for wedge solution.
                Dim newQu(myW.GetNd) As Double

                ' myWmain starts as a copy of myW, so when WedgeIsCalculated is True the existing
                ' results in myW serve as the base solution.
                myWmain = New WallResults
                myW.CopyTo(myWmain, True, True, True, True)

                If WedgeIsCalculated Then 'If sloped wall, wedge already calculated
                Else
                    ' Base run with no surcharges in either direction; its output goes to QuPre.
                    CalculateWedgeAnalysisActive(MyN, myWmain, GWT, Amult, myStage, MySTF, DR_Side, i_Exc1, MyU, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode, MyFRM, OptShowInFRM, OptAllow3D, Winst, MyScratch, P3, Windex, QuPre, False, False)
                End If

                myW.CopyTo(myWbase, True, True, True, True)
                ' The stage is copied again and its settings set again, so the second run starts
                ' from the same settings as the first.
                MyST.Copy(myStage, True, True, True, True)
                With myStage
                    .WedgeSettings.UseDistributionAngleActive = False
                    .WedgeSettings.CulmansApproach = 2
                    .WedgeSettings.UsePressureRatingMethod = False
                    .WedgeSettings.UseActivePressureSmoothing = False
                End With
                ' Second run with IncludeSurchargesY True, so the difference from the base run
                ' reflects the vertical surcharges.
                CalculateWedgeAnalysisActive(MyN, myWbase, GWT, Amult, myStage, MySTF, DR_Side, i_Exc1, MyU, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode, MyFRM, OptShowInFRM, OptAllow3D, Winst, MyScratch, P3, Windex, newQu, True, False)
                ' Turns the difference between the two runs into QpresI and QpresJ on myW for
                ' stage MyN. AddSurcharges picks add or replace, and the unit system is passed
                ' along.
                SetSurchargesFromSaDifferenceWithSmoothing(myWmain, myWbase, DR_Side, MyN, myW, AddSurcharges, DS.ProjectInfo.UnitSystem)

        End Select


    End Sub
    ''' <summary>
    ''' Converts the rise in each spring's Sa from Wres1 to Wres2 into pressure at nodes 0 to GetNd
    ''' of stage MyN. Only springs active in Wres1 are touched. Drops are clamped to zero. Example:
    ''' Sa of 9 in Wres1 and 12 in Wres2 gives +3 on the left side and -3 on the right; Sa of 12
    ''' then 9 gives 0.
    ''' </summary>
    Public Sub SetSurchargesFromSaDifference(ByRef Wres1 As WallResults, ByRef Wres2 As WallResults, ByRef DR_SIDE As Integer, ByRef MyN As Integer, ByRef MyW As WallResults, ByVal AddSurcharges As Boolean)


        ' With AddSurcharges the difference accumulates onto existing pressures, so calling twice
        ' adds it twice.
        If AddSurcharges Then

            ' DR_SIDE 0 or below uses the left springs and positive pressure; the right side uses
            ' the right springs with the sign flipped.
            If DR_SIDE <= 0 Then

                Dim i As Integer

                For i = 0 To Wres1.GetNd

                    'PRESI and PRESJ

                    If Wres1.SpLI(i).IsActive(MyN) Then
                        MyW.QpresI(i, MyN) += Math.Max(Wres2.SpLI(i).Sa(MyN) - Wres1.SpLI(i).Sa(MyN), 0)
                    End If
                    If Wres1.SpLJ(i).IsActive(MyN) Then
                        MyW.QpresJ(i, MyN) += Math.Max(Wres2.SpLJ(i).Sa(MyN) - Wres1.SpLJ(i).Sa(MyN), 0)
                    End If

                Next

            Else

                Dim i As Integer

                For i = 0 To Wres1.GetNd

                    If Wres1.SpRI(i).IsActive(MyN) Then
                        ' Right-side pressures are negated so they push the wall the opposite way
                        ' to left-side ones.
                        MyW.QpresI(i, MyN) += -Math.Max((Wres2.SpRI(i).Sa(MyN) - Wres1.SpRI(i).Sa(MyN)), 0)
                    End If
                    If Wres1.SpRJ(i).IsActive(MyN) Then
                        MyW.QpresJ(i, MyN) += -Math.Max((Wres2.SpRJ(i).Sa(MyN) - Wres1.SpRJ(i).Sa(MyN)), 0)
                    End If


                Next

            End If

        Else

            ' Without AddSurcharges the difference replaces QpresI and QpresJ, but nodes whose
            ' spring is inactive keep their earlier values.
            If DR_SIDE <= 0 Then

                Dim i As Integer

                For i = 0 To Wres1.GetNd

                    'PRESI and PRESJ
                    If Wres1.SpLI(i).IsActive(MyN) Then MyW.QpresI(i, MyN) = Math.Max(Wres2.SpLI(i).Sa(MyN) - Wres1.SpLI(i).Sa(MyN), 0)
                    If Wres1.SpLJ(i).IsActive(MyN) Then MyW.QpresJ(i, MyN) = Math.Max(Wres2.SpLJ(i).Sa(MyN) - Wres1.SpLJ(i).Sa(MyN), 0)

                Next
            Else

                Dim i As Integer

                For i = 0 To Wres1.GetNd
                    ' Right side replaces the values with the negated clamped difference, matching
                    ' the sign rule of the adding branch.
                    If Wres1.SpRI(i).IsActive(MyN) Then MyW.QpresI(i, MyN) = -Math.Max((Wres2.SpRI(i).Sa(MyN) - Wres1.SpRI(i).Sa(MyN)), 0)
                    If Wres1.SpRJ(i).IsActive(MyN) Then MyW.QpresJ(i, MyN) = -Math.Max((Wres2.SpRJ(i).Sa(MyN) - Wres1.SpRJ(i).Sa(MyN)), 0)
                Next
            End If

        End If
    End Sub


End Module
End Namespace
