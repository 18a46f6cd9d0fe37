' Turns computed wave pressures into wall surcharges for one wall, stage by stage, and writes
' per-stage driving sides and MSE reinforcement forces back into the design section.
' GenerateListOfLoadsWaveAnalysisFEM_Base first runs the wave and flood pressure calculations for
' each active stage. It then converts each stage's pressure column into Surcharge objects through
' either the vertical-wall path (left and right faces) or the RT path (one run per RT line). The
' generators share three index helpers: first nonzero node, last nonzero node, and largest
' absolute value between them. With these each side becomes one or two linear segments, built for
' every stage and switched active at the stage that produced them.
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Works in two passes over stages 0 to GetNumberOfStages() inclusive. The first pass,
        ''' skipped in conventional mode, runs the pressure calculations. The second pass reads the
        ''' results back as surcharges. Returns Nothing when no stage has an active wall, or when
        ''' pressures exist but every generated list came back empty.
        ''' </summary>
        Public Shared Function GenerateListOfLoadsWaveAnalysisFEM_Base(ByRef MyW As WallResults, ByRef DS As DesignSection, ByVal Windex As Integer, ByRef tempUserCode As General_SoilCode,
                                                                        ByRef P3 As Project3D_Deep) As List(Of Surcharge)
            Dim WaveLoads As New List(Of Surcharge)

            ' Starts False and is set True when a wave or flood calculation runs. The fallback
            ' loop below can also set it once any stage has an active wall.
            Dim AnyWaves As Boolean


            ' Wave pressures must be calculated in this pass before the second loop reads MyW and
            ' the RT lines to build surcharges.
            If (DS.UseConventional = False) Then
                '1 first check flooding analysis
                Dim nS As Integer = DS.GetNumberOfStages()
                For N As Integer = 0 To nS

                    If (DS.Staging(Windex).S(N).AnyWallIsActive) Then
                        ' Tracks only the wave calculation, not the flood one, so the RT copy
                        ' below happens only in stages where wave pressures were actually
                        ' computed.
                        Dim CalcW As Boolean = False 'just to see if we did calculate any wave values

                        '1.0 calculate fluid analysis
                        If (DS.Staging(Windex).S(N).WaveSettings.DesignMethod > 0) Then
                            AnyWaves = True
                            ' The global multiplier and the earth driving factor always come from
                            ' the first entry of the temporary soil code. MyW is passed in here
                            ' and is later read for uWaveL and uWaveR.
                            DS.Staging(Windex).S(N).WaveSettings.CalculateWavePressures(N, DS, Windex, DS.Staging(Windex).S(N).MyXML, MyW, P3, True,
                                                                                        tempUserCode, tempUserCode.S(0).UseGlobalMultiplierInParatie, tempUserCode.S(0).F_DriveEarth)
                            CalcW = True
                        End If
                        '1.1 calculate flooding loads
                        If (DS.Staging(Windex).S(N).FloodSettings.CalculationMode > 0) Then
                            ' A fresh result holder is made for each stage. It is not read again
                            ' in this function.
                            Dim FloodXML As New MyXML_Result
                            MOD_FloodLoads.FloodLoadCalculatorASCE7.CalculateFloodPressuresOnWallSide(DS, N, Windex, MyW, tempUserCode.S(0), P3.WallSections,
                                                                                                         tempUserCode.S(0).UseGlobalMultiplierInParatie, tempUserCode.S(0).F_DriveEarth, True, False, FloodXML)
                            ' Flooding counts as activity, but the surcharge pass below acts only
                            ' when DesignMethod > 0, so a flood-only stage adds no wave surcharges
                            ' here.
                            AnyWaves = True
                        End If

                        '1.2 wall is stillwater wall, then we need to move the stillwater to the rt wall
                        If (DS.Staging(Windex).MyWall.UseRT_Wall And CalcW) Then
                            ' Needed because the RT branch of the second pass reads its pressures
                            ' from RT_Wal.RL rather than from MyW.
                            DS.Staging(Windex).RT_Wal.SetWavePressures(MyW, N, DS.Staging(Windex).S(N), DS)
                        End If

                    End If
                Next
            End If

            ' Fallback for conventional mode, or when no stage ran a wave or flood calculation:
            ' any stage with an active wall is enough to let the second pass run.
            If (AnyWaves = False) Then
                Dim nS As Integer = DS.GetNumberOfStages()
                For N As Integer = 0 To nS
                    If (DS.Staging(Windex).S(N).AnyWallIsActive) Then
                        AnyWaves = True
                        Exit For
                    End If
                Next
            End If



            If (AnyWaves = False) Then Return Nothing

            Dim nST As Integer = DS.GetNumberOfStages()

            ' Second pass. Only stages with an active wall and a wave design method contribute
            ' surcharges, and each stage's loads are appended in stage order.
            For N As Integer = 0 To nST 'so basically here we go through all of the stages

                If (DS.Staging(Windex).S(N).AnyWallIsActive) Then
                    If (DS.Staging(Windex).S(N).WaveSettings.DesignMethod > 0) Then
                        'there are some wave settings to apply.
                        Dim MyLoadsW As List(Of Surcharge)

                        ' An RT wall yields one set of surcharges per RT line. A plain wall yields
                        ' loads on its two vertical faces.
                        If (DS.Staging(Windex).MyWall.UseRT_Wall = True) Then
                            'RT Wall
                            For Each LL In DS.Staging(Windex).RT_Wal.RL
                                ' Always +1 in this branch, so the sign of each load comes only
                                ' from the pressure values and the line inclination.
                                Dim DirLoad As Double = 1.0 '+1 should be toward positive x +z 
                                '-1 should be toward negative x and positive Z
                                MyLoadsW = GenerateWaveLoadsOnWallSideRT(LL, N, nST, DirLoad, Windex)
                                If (MyLoadsW IsNot Nothing) Then
                                    WaveLoads.AddRange(MyLoadsW)
                                End If
                            Next
                        Else
                            ' nST is passed so every surcharge is dimensioned for all stages, even
                            ' though it is switched on only at stage N.
                            MyLoadsW = GenerateVerticalWallWaveSurcharges(MyW, N, DS.Staging(Windex).MyWall, nST,
                                                                   DS.Staging(Windex).S(N), Windex)
                            If (MyLoadsW IsNot Nothing) Then
                                WaveLoads.AddRange(MyLoadsW)
                            End If
                        End If
                    End If
                End If
            Next
            ' An empty list is turned into Nothing, so callers get the same answer for "no waves"
            ' and "waves with all-zero pressures".
            If (WaveLoads.Count = 0) Then Return Nothing
            Return WaveLoads
        End Function

        ''' <summary>
        ''' Left-face pressures are placed at the wall X with direction +1. Right-face pressures are
        ''' placed at the first point of the right surface with direction −1, so equal positive
        ''' pressures push in opposite x directions. Both faces use the same node elevations
        ''' MyW.RES.EL.
        ''' </summary>
        Public Shared Function GenerateVerticalWallWaveSurcharges(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef Winst As WallInstance, ByRef nST As Integer, ByRef ST As Stage, ByRef Windex As Integer) As List(Of Surcharge)
            Dim WaveLoads As New List(Of Surcharge)
            '1) generate on the left
            Dim LeftLoads As New List(Of Surcharge)

            'need to find the minimum of the wave and the maximum of it.
            'allow to set it to zero

            Dim nL As Integer = 0 'index of left load
            Dim nR As Integer = 0


            ' Left face: the column for stage MyN of uWaveL is read at the wall's own X.
            LeftLoads = GenerateWaveLoadsOnWallSide(MyW.uWaveL, MyW.RES.EL, MyN, nST, Winst.X, 0.0, 1.0, Windex)

            If (LeftLoads.Count > 0) Then
                WaveLoads.AddRange(LeftLoads)
            End If

            Dim RightLoads As New List(Of Surcharge)

            ' Right face: the load line sits at the X of the first right-surface point, and the
            ' negative sign turns pressures into loads toward negative x.
            RightLoads = GenerateWaveLoadsOnWallSide(MyW.uWaveR, MyW.RES.EL, MyN, nST, ST.SurfaceR(0).X, 0.0, DIRLOAD:=-1.0, Windex)

            If (RightLoads.Count > 0) Then
                WaveLoads.AddRange(RightLoads)
            End If
            'yes then generate surcharges here...

            For Each Q In WaveLoads
                Q.WallIndex = Windex
                Q.IsOnWall = True
            Next

            Return WaveLoads
        End Function

        ''' <summary>
        ''' Reads column MyN of a (node, stage) pressure array. It builds vertical line surcharges
        ''' at xWall, where X1 equals X2, covering the span from the first to the last nonzero node,
        ''' with values varying linearly between the chosen nodes. If the column has no nonzero
        ''' value, the result is an empty list, not Nothing.
        ''' </summary>
        Public Shared Function GenerateWaveLoadsOnWallSide(ByRef uWave(,) As Double, ByRef EL() As Double, ByRef MyN As Integer, ByRef nST As Integer, ByRef xWall As Double,
                                         ByRef BETAwall As Double, ByRef DIRLOAD As Double, ByRef Windex As Integer) As List(Of Surcharge)
            Dim WAVELOADS As New List(Of Surcharge)
            Dim uWave2min As Integer = ArrayDoubleFind1stNonZero(uWave, MyN) 'left
            Dim uWave2max As Integer = ArrayDoubleFind1stNonZeroFromEnd(uWave, MyN) 'right
            'If one is defined but not the other then they are equal
            If (uWave2min >= 0 And uWave2max >= 0) Then

                Dim nmax As Integer = ArrayDoubleFindMaxAbsBetweenIndexes(uWave, MyN, uWave2min, uWave2max)

                ' When the peak sits at an end of the span, one straight segment is enough. This
                ' also covers a single nonzero node, which gives a segment of zero height with
                ' equal end values. Example: nonzero values 2, 3, 7 at nodes 4 to 6 give a peak at
                ' node 6, so only one surcharge is made.
                If (nmax = uWave2min Or nmax = uWave2max) Then
                    'only one point is positive.
                    'set it as surcharge on one side of the wall.
                    Dim mysurcharge As New Surcharge
                    mysurcharge.RedimStages(nST)
                    mysurcharge.X1 = xWall
                    mysurcharge.X2 = xWall
                    ' The end elevations are ordered so that Z0 is always the higher one. The
                    ' values are still taken as qX1 from the first nonzero node and qX2 from the
                    ' last.
                    Dim Elmax As Double = Math.Max(EL(uWave2min), EL(uWave2max))
                    Dim Elmin As Double = Math.Min(EL(uWave2min), EL(uWave2max))
                    ' Geometry and intensities are written for every stage 0 to nST, so the
                    ' surcharge has the same shape in all stages. Only stage MyN is switched
                    ' active below.
                    For n = 0 To nST

                        mysurcharge.SetZ(0, Elmax, n)
                        mysurcharge.SetZ(1, Elmin, n)
                        mysurcharge.Q(n).qX1 = uWave(uWave2min, MyN) * DIRLOAD
                        mysurcharge.Q(n).qX2 = uWave(uWave2max, MyN) * DIRLOAD
                    Next
                    mysurcharge.Q(MyN).IsActive = True

                    ' The elevations in the name are rounded to three decimals for display only.
                    ' The stored Z values keep full precision.
                    mysurcharge.Name = "Wave load From " & Math.Round(Elmax, 3) & " to " & Math.Round(Elmin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge)
                Else


                    ' Interior peak: the diagram is split into two segments that meet at the peak
                    ' node, so the maximum is kept. Example: a column of 0, 0, 2, 7, 3, 0 gives a
                    ' span of nodes 2 to 4 with the peak at 3. This produces one segment from
                    ' EL(2) to EL(3) carrying 2 then 7, and another from EL(3) to EL(4) carrying 7
                    ' then 3. Values at nodes in between are replaced by these straight lines.
                    Dim mysurcharge As New Surcharge
                    mysurcharge.RedimStages(nST)
                    mysurcharge.X1 = xWall
                    mysurcharge.X2 = xWall
                    ' Unlike the single-segment case, the elevations here are taken in node order
                    ' without sorting.
                    Dim Elmax As Double = EL(uWave2min)
                    Dim Elmin As Double = EL(nmax)

                    For n = 0 To nST

                        mysurcharge.SetZ(0, Elmax, n)
                        mysurcharge.SetZ(1, Elmin, n)
                        mysurcharge.Q(n).qX1 = uWave(uWave2min, MyN) * DIRLOAD
                        mysurcharge.Q(n).qX2 = uWave(nmax, MyN) * DIRLOAD
                    Next
                    mysurcharge.Q(MyN).IsActive = True

                    mysurcharge.Name = "Wave load From " & Math.Round(Elmax, 3) & " to " & Math.Round(Elmin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge)


                    ' The second segment starts at the peak node, where the first one ended, so
                    ' the two pieces share the peak value.
                    Dim mysurcharge1 As New Surcharge
                    mysurcharge1.RedimStages(nST)
                    mysurcharge1.X1 = xWall
                    mysurcharge1.X2 = xWall
                    Elmax = EL(nmax)
                    Elmin = EL(uWave2max)

                    For n = 0 To nST

                        mysurcharge1.SetZ(0, Elmax, n)
                        mysurcharge1.SetZ(1, Elmin, n)
                        mysurcharge1.Q(n).qX1 = uWave(nmax, MyN) * DIRLOAD
                        mysurcharge1.Q(n).qX2 = uWave(uWave2max, MyN) * DIRLOAD
                    Next
                    mysurcharge1.Q(MyN).IsActive = True

                    mysurcharge1.Name = "Wave load From " & Math.Round(Elmax, 3) & " to " & Math.Round(Elmin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge1)
                End If

            End If
            For Each Q In WAVELOADS
                Q.WallIndex = Windex
                Q.IsOnWall = True
            Next
            Return WAVELOADS
        End Function


        ''' <summary>
        ''' Same segmentation as the vertical-face version, but for an RT line. Each end takes its x
        ''' from xp and its elevation from yp, so a segment can be inclined. Each pressure is split
        ''' into x and z components using the line's inclination.
        ''' </summary>
        Public Shared Function GenerateWaveLoadsOnWallSideRT(ByRef r As RT_Line, ByRef MyN As Integer, ByRef nST As Integer, ByRef DIRLOAD As Double, ByRef Windex As Integer) As List(Of Surcharge)
            Dim WAVELOADS As New List(Of Surcharge)
            Dim uWave2min As Integer = ArrayDoubleFind1stNonZero(r.uWave, MyN) 'left
            Dim uWave2max As Integer = ArrayDoubleFind1stNonZeroFromEnd(r.uWave, MyN) 'right


            'If one is defined but not the other then they are equal
            If (uWave2min >= 0 And uWave2max >= 0) Then

                Dim nmax As Integer = ArrayDoubleFindMaxAbsBetweenIndexes(r.uWave, MyN, uWave2min, uWave2max)

                'find the direction of the parallel and perpendicular directions
                'find the inclination angle
                Dim BETAWall As Double
                ' The inclination comes from the line's last and first points, so one angle is
                ' used for every segment along the line.
                Dim ub As Integer = r.xp.GetUpperBound(0)
                BETAWall = Mod_Math.FindAnglefromX(r.xp(ub), r.yp(ub), r.xp(0), r.yp(0))
                ' Example: if FindAnglefromX returns π/2, BETAWall is 0, so cos = 1 and sin = 0,
                ' and the whole pressure goes into qX with nothing in qZ.
                BETAWall = BETAWall - Math.PI / 2.0 'so it is the inclination angle as measured away from the X axis (x to the right)

                If (nmax = uWave2min Or nmax = uWave2max) Then
                    'only one point is positive.
                    'set it as surcharge on one side of the wall.
                    Dim mysurcharge As New Surcharge
                    mysurcharge.RedimStages(nST)
                    ' The ends follow the RT points in node order, with no min/max sorting of x or
                    ' y.
                    mysurcharge.X1 = r.xp(uWave2min)
                    mysurcharge.X2 = r.xp(uWave2max)
                    Dim ymax As Double = r.yp(uWave2min)
                    Dim ymin As Double = r.yp(uWave2max)
                    For n = 0 To nST

                        mysurcharge.SetZ(0, ymax, n)
                        mysurcharge.SetZ(1, ymin, n)
                        ' The cos/sin split keeps the magnitude: qX² + qZ² equals (uWave·DIRLOAD)²
                        ' at each end.
                        mysurcharge.Q(n).qX1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurcharge.Q(n).qX2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Cos(BETAWall)

                        mysurcharge.Q(n).qZ1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Sin(BETAWall)
                        mysurcharge.Q(n).qZ2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Sin(BETAWall)
                    Next
                    mysurcharge.Q(MyN).IsActive = True

                    mysurcharge.Name = "Wave load From " & Math.Round(ymax, 3) & " to " & Math.Round(ymin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge)
                Else


                    Dim mysurchargeL As New Surcharge
                    mysurchargeL.RedimStages(nST)
                    mysurchargeL.X1 = r.xp(uWave2min)
                    mysurchargeL.X2 = r.xp(nmax)
                    Dim ymax As Double = r.yp(uWave2min)
                    Dim ymin As Double = r.yp(nmax)

                    For n = 0 To nST

                        mysurchargeL.SetZ(0, ymax, n)
                        mysurchargeL.SetZ(1, ymin, n)
                        mysurchargeL.Q(n).qX1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurchargeL.Q(n).qX2 = r.uWave(nmax, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurchargeL.Q(n).qZ1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Sin(BETAWall)
                        mysurchargeL.Q(n).qZ2 = r.uWave(nmax, MyN) * DIRLOAD * Math.Sin(BETAWall)
                    Next
                    mysurchargeL.Q(MyN).IsActive = True

                    mysurchargeL.Name = "Wave load From " & Math.Round(ymax, 3) & " to " & Math.Round(ymin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurchargeL)


                    Dim mysurcharge1 As New Surcharge
                    mysurcharge1.RedimStages(nST)
                    mysurcharge1.X1 = r.xp(nmax)
                    mysurcharge1.X2 = r.xp(uWave2max)
                    ymax = r.yp(nmax)
                    ymin = r.yp(uWave2max)

                    For n = 0 To nST

                        mysurcharge1.SetZ(0, ymax, n)
                        mysurcharge1.SetZ(1, ymin, n)
                        mysurcharge1.Q(n).qX1 = r.uWave(nmax, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurcharge1.Q(n).qX2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Cos(BETAWall)

                        mysurcharge1.Q(n).qZ1 = r.uWave(nmax, MyN) * DIRLOAD * Math.Sin(BETAWall)
                        mysurcharge1.Q(n).qZ2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Sin(BETAWall)

                    Next
                    mysurcharge1.Q(MyN).IsActive = True

                    mysurcharge1.Name = "Wave load From " & Math.Round(ymax, 3) & " to " & Math.Round(ymin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge1)
                End If

            End If

            ' Tags every surcharge with the wall index and marks it as acting on the wall, so the
            ' caller receives lists ready to merge.
            For Each Q In WAVELOADS
                Q.WallIndex = Windex
                Q.IsOnWall = True
            Next

            Return WAVELOADS
        End Function
        ''' <summary>
        ''' Overload with the same one-or-two segment logic on an RT line. It takes the inclination
        ''' from the first stored angle r.an(0) instead of from the line's end points. The
        ''' surcharges it returns are not tagged with WallIndex or IsOnWall.
        ''' </summary>
        Public Shared Function GenerateWaveLoadsOnWallSide(ByRef r As RT_Line, ByRef MyN As Integer, ByRef nST As Integer, ByRef DIRLOAD As Double) As List(Of Surcharge)
            Dim WAVELOADS As New List(Of Surcharge)
            Dim uWave2min As Integer = ArrayDoubleFind1stNonZero(r.uWave, MyN) 'left
            Dim uWave2max As Integer = ArrayDoubleFind1stNonZeroFromEnd(r.uWave, MyN) 'right



            'If one is defined but not the other then they are equal
            If (uWave2min >= 0 And uWave2max >= 0) Then

                ' Only the first segment's angle is used, so all loads along the line share one
                ' direction, however the line bends.
                Dim BETAWall As Double = r.an(0) - Math.PI / 2.0
                Dim nmax As Integer = ArrayDoubleFindMaxAbsBetweenIndexes(r.uWave, MyN, uWave2min, uWave2max)

                If (nmax = uWave2min Or nmax = uWave2max) Then
                    'only one point is positive.
                    'set it as surcharge on one side of the wall.
                    Dim mysurcharge As New Surcharge
                    mysurcharge.RedimStages(nST)
                    mysurcharge.X1 = r.xp(uWave2min)
                    mysurcharge.X2 = r.xp(uWave2max)
                    Dim ymax As Double = r.yp(uWave2min)
                    Dim ymin As Double = r.yp(uWave2max)
                    For n = 0 To nST

                        mysurcharge.SetZ(0, ymax, n)
                        mysurcharge.SetZ(1, ymin, n)
                        mysurcharge.Q(n).qX1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurcharge.Q(n).qX2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Cos(BETAWall)

                        mysurcharge.Q(n).qZ1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Sin(BETAWall)
                        mysurcharge.Q(n).qZ2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Sin(BETAWall)
                    Next
                    mysurcharge.Q(MyN).IsActive = True

                    mysurcharge.Name = "Wave load From " & Math.Round(ymax, 3) & " to " & Math.Round(ymin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge)
                Else


                    Dim mysurcharge As New Surcharge
                    mysurcharge.RedimStages(nST)
                    mysurcharge.X1 = r.xp(uWave2min)
                    mysurcharge.X2 = r.xp(nmax)
                    Dim ymax As Double = r.yp(uWave2min)
                    Dim ymin As Double = r.yp(nmax)

                    For n = 0 To nST

                        mysurcharge.SetZ(0, ymax, n)
                        mysurcharge.SetZ(1, ymin, n)
                        mysurcharge.Q(n).qX1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurcharge.Q(n).qX2 = r.uWave(nmax, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurcharge.Q(n).qZ1 = r.uWave(uWave2min, MyN) * DIRLOAD * Math.Sin(BETAWall)
                        mysurcharge.Q(n).qZ2 = r.uWave(nmax, MyN) * DIRLOAD * Math.Sin(BETAWall)
                    Next
                    mysurcharge.Q(MyN).IsActive = True

                    mysurcharge.Name = "Wave load From " & Math.Round(ymax, 3) & " to " & Math.Round(ymin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge)


                    Dim mysurcharge1 As New Surcharge
                    mysurcharge1.RedimStages(nST)
                    mysurcharge1.X1 = r.xp(nmax)
                    mysurcharge1.X2 = r.xp(uWave2max)
                    ymax = r.yp(nmax)
                    ymin = r.yp(uWave2max)

                    For n = 0 To nST

                        mysurcharge1.SetZ(0, ymax, n)
                        mysurcharge1.SetZ(1, ymin, n)
                        mysurcharge1.Q(n).qX1 = r.uWave(nmax, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurcharge1.Q(n).qX2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Cos(BETAWall)
                        mysurcharge1.Q(n).qZ1 = r.uWave(nmax, MyN) * DIRLOAD * Math.Sin(BETAWall)
                        mysurcharge1.Q(n).qZ2 = r.uWave(uWave2max, MyN) * DIRLOAD * Math.Sin(BETAWall)
                    Next
                    mysurcharge1.Q(MyN).IsActive = True

                    mysurcharge1.Name = "Wave load From " & Math.Round(ymax, 3) & " to " & Math.Round(ymin, 3) & " stage " & MyN
                    WAVELOADS.Add(mysurcharge1)
                End If

            End If

            Return WAVELOADS
        End Function

        ''' <summary>
        ''' Scans the first dimension of column MyN and returns the first node whose value is not
        ''' exactly 0.0. It returns −1 when the array is Nothing or the column is all zeros.
        ''' Example: a column of 0, 0, 5, 3, 0 gives 2.
        ''' </summary>
        Public Shared Function ArrayDoubleFind1stNonZero(ByRef v(,) As Double, ByRef MyN As Integer) As Integer
            If (v Is Nothing) Then Return -1
            Dim ub As Integer = v.GetUpperBound(0)

            For n = 0 To ub
                If (v(n, MyN) <> 0.0) Then
                    Return n
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Mirror of the forward search, scanning from the top index down. For the column 0, 0, 5,
        ''' 3, 0 it returns 3.
        ''' </summary>
        Public Shared Function ArrayDoubleFind1stNonZeroFromEnd(ByRef v(,) As Double, ByRef MyN As Integer) As Integer
            If (v Is Nothing) Then Return -1
            Dim ub As Integer = v.GetUpperBound(0)

            For n = ub To 0 Step -1
                If (v(n, MyN) <> 0.0) Then
                    Return n
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns the index with the largest absolute value in column MyN between i1 and i2
        ''' inclusive. Because the comparison is strict, ties keep the earlier index. Example: the
        ''' values 5, 5, 3 at nodes 2 to 4 give 2, which the callers treat as an end peak and turn
        ''' into a single segment.
        ''' </summary>
        Public Shared Function ArrayDoubleFindMaxAbsBetweenIndexes(ByRef v(,) As Double, ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer) As Integer
            If (v Is Nothing) Then Return -1


            Dim imax As Integer = Math.Min(i1, i2)
            Dim vmax As Double = Math.Abs(v(i1, MyN))
            For n = Math.Min(i1, i2) To Math.Max(i1, i2)
                If (Math.Abs(v(n, MyN)) > vmax) Then
                    imax = n
                    vmax = Math.Abs(v(n, MyN))
                End If
            Next
            Return imax
        End Function

        ''' <summary>
        ''' For every stage and every wall, both with inclusive upper bounds, the driving side is
        ''' computed from the boring at the wall's X and the stage's temporary soil code, then
        ''' stored in the stage. MSE_PlaceSimplMethodReactions later reads this value through
        ''' DR_Side.
        ''' </summary>
        Public Shared Sub SetDrivingSides(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            'just to set it up for all of the stages for all of the walls.
            Dim nst As Integer = DS.GetNumberOfStages()
            For n = 0 To nst
                Dim nw As Integer = DS.GetNumberOfWalls()
                For w = 0 To nw
                    Dim myside As Double = 0.0

                    ' This default boring is what remains if the lookup inside the Try fails.
                    Dim b As New Boring(False, False)
                    Try

                        Dim tempCN As Integer = DS.Return_CurrentUserSoilCode
                        Dim tempSC As New General_SoilCode
                        ' The soil code is rebuilt for each stage and wall from the current user
                        ' code, so stage-specific factors apply.
                        DS.Return_TempUserCode(n, tempCN, tempSC)

                        b = DS.BoringAtX(DS.Staging(w).MyWall.X, n, P3.Soils, P3.Borings, P3, False)
                        ' Stage 0's first-wall stage is passed alongside the wall's own stage, so
                        ' every wall is evaluated against that shared reference.
                        myside = MOD_DeepCalculator.DrivingSide(n, DS.Staging(w).Wres, DS.Staging(w).S(n), DS.Staging(0).S(n), DS.Water(w, n), b, DS.ProjectInfo.UnitSystem,
                                                        P3.Soils, tempSC, DS, w, DS.UseCustomLineMode, DS.Staging(w).MyWall, P3)
                    Catch ex As Exception

                    End Try


                    ' Any exception in the lookup or the calculation leaves myside at 0, so
                    ' DR_Side becomes 0. CInt rounds the Double to the nearest integer, with
                    ' halves going to the even value.
                    DS.Staging(w).S(n).DR_Side = CInt(myside)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Replaces the forces of MSE reinforcement supports at stage MyN with their
        ''' simplified-analysis tension. It reads DR_Side, which SetDrivingSides writes, to pick the
        ''' supports on the driving side.
        ''' </summary>
        Public Shared Sub MSE_PlaceSimplMethodReactions(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ST As Stage, ByRef Windex As Integer)
            ' Exits unless the stage uses pressure method 17 and the simplified-force option is
            ' on.
            If (ST.Drive_PressureMethod <> 17) Then Exit Sub
            If (ST.SoilReinforcementOpts.UseForceFromSimplifiedAnalysis = False) Then Exit Sub


            Dim supportlist As New List(Of Integer)
            Dim v As New List(Of Integer)
            v.Add(SupportTypes.mseT1)
            v.Add(SupportTypes.mseT2)
            v.Add(SupportTypes.mseT3)

            ' Collects supports of the three MSE types for this wall and stage on the stage's
            ' driving side.
            supportlist = DS.ReturnSupportList(Windex, v, MyN, True, False, DS.Staging(Windex).S(MyN).DR_Side)
            If (supportlist.Count = 0) Then Exit Sub


            For Each s In supportlist

                ' Both Fx and FxST for this stage receive the same simplified value. Other stages
                ' of the support are left unchanged.
                DS.Supports(s).Fx(MyN) = DS.Supports(s).SoilReinfResults(MyN).Tsimple 'simplified force.
                DS.Supports(s).FxST(MyN) = DS.Supports(s).Fx(MyN)

            Next


        End Sub
    End Class
End Module
End Namespace
