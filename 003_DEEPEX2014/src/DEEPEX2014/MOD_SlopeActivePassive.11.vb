Option Strict Off
Option Explicit On

Namespace DEEPEX2014

Partial Module MOD_SlopeActivePassive
    Partial Public Class ActivePassivePressureCalculator

        Public Function MaxLimitingSVE3D(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer) As Double
            Dim Wall1 As Double
            Dim Wall2 As Double
            ' The higher of the two ground surfaces next to the wall, capped at the active wall
            ' top.
            Wall2 = System.Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
            Wall2 = System.Math.Min(Wall2, ST.WallTopActive)
            Dim hwallActive As Double = Wall2 - ST.WallBottomActive
            ' halfH is the difference between the two ground surfaces.
            Dim halfH As Double = Wall2 - System.Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
            Dim MyDist3D As Double
            If UseHwall3D = True Then
                ' Example: Limit3DHP = 0.25 and hwallActive = 20 give 5, then capped by Width3D.
                MyDist3D = hwallActive * Limit3DHP
            Else
                MyDist3D = halfH * Limit3DHP
            End If
            MyDist3D = System.Math.Min(MyDist3D, Width3D)

            Wall1 = Wall2 - MyDist3D
            Dim iAtEL As Integer = Find_iAtEL(MyW, Wall1)
            ' Clamped so an elevation outside the node range still reads the first or last node.
            iAtEL = System.Math.Min(iAtEL, MyW.RES.EL.GetUpperBound(0))
            iAtEL = System.Math.Max(iAtEL, 0)
            ' DR_Side <= 0 reads the left vertical stress.
            If ST.DR_Side <= 0 Then 'Left wall
                MaxLimitingSVE3D = MyW.SvL(iAtEL, MyN)
            Else
                MaxLimitingSVE3D = MyW.SvR(iAtEL, MyN)
            End If

        End Function
        ' also variant for main program following is the new variant
        Private Sub AnalyzeCriticalSurfaces(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByRef MyScratch As Mod_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)
            '****************************************************
            Dim UB As Integer = MyCFS.GetUpperBound(0)
            Try

                Dim I As Integer
                For I = 0 To UB
                    MyCFS(I).MySurface = New MOD_SlopeStabl.SlidingSurface
                    MyCFS(I).Is3D = Is3D
                    MyCFS(I).RC_Side = RC_Side
                    MyCFS(I).SVE3Dmax = SVEmaxLIM3D
                    MyCFS(I).UseSVE3DLimit = UseLimitSVE3D
                    MyCFS(I).Width3D = Width3D
                    ' A zero width is replaced by 10000 because a zero 3D width drove the soil
                    ' stresses to zero.
                    If MyCFS(I).Width3D = 0 Then MyCFS(I).Width3D = 10000 ' To prevent the 3d limitation of 0 distance. Now it is "waste" of 0 could have meant something
                    ' so if it is 0 the soil stresses were going to 0 in 3d
                    MyCFS(I).IncludeNailsInRes = IncludeNailsInRes
                    MyCFS(I).InitialIncrementType = InitialIncrementType ' as integer 1=calculate 2=user entered
                    MyCFS(I).StepIncrement = StepIncrement
                    MyCFS(I).SearchAlgorithm = SearchAlgorithm ' as integer 1, incremental 2, incremental after analysis 
                    MyCFS(I).AnalyzeActiveSurfaceAutoIterationWithAlgorithmSelection(MyN, DS, MyB, MySoils, MyCFS(I).MySurface, _
                                                                                     TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, False, _
                                                                                     MyScratch, _
                                                                                     OptRecordScratch, _
                                                                                     P3, Windex)
                Next I
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End Sub
        Private Sub SetUpLateralSoilPressuresActive(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySIDE As Integer, ByRef ST As Stage)
            '**********************************************
            ' Set up Active Wall Pressures for the current MyN
            ' Also set up the longitudinal passive pressures

            Dim iTop, iBot, I As Integer
            Dim EL As Double
            If MySIDE <= 0 Then
                EL = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            Else
                EL = ST.SurfaceR(0).Y
            End If
            iTop = Find_iAtEL(MyW, ST.WallTopActive)
            iBot = Find_iAtEL(MyW, ST.WallBottomActive)
            ' The passive soil pressures are set to the pressure computed with the Rankine formula
            ' This is to obtain a "finction" to do a correction of the forces to follow the relationship
            ' on the effect of a passive wedge.
            Select Case MySIDE
                Case -1 ' Left Side
                    ' Every node is set, not only iTop..iBot, and side 0 matches neither case and
                    ' changes nothing.
                    For I = 0 To MyW.RES.EL.GetUpperBound(0) ' to do all the wall, this way if we have a multilayer soil wall we have the appropriate pressures
                        SetSpringKaRankine(MyW.SpLI(I), MyN, MyW.SvL(I, MyN))
                        SetSpringKaRankine(MyW.SpLJ(I), MyN, MyW.SvL(I, MyN))
                    Next
                Case 1 'Right Side
                    For I = 0 To MyW.RES.EL.GetUpperBound(0) ' to do all the wall, this way if we have a multilayer soil wall we have the appropriate pressures
                        SetSpringKaRankine(MyW.SpRI(I), MyN, MyW.SvR(I, MyN))
                        SetSpringKaRankine(MyW.SpRJ(I), MyN, MyW.SvR(I, MyN))
                    Next I
            End Select

        End Sub
        Private Sub SetSpringKaRankine(ByRef SP As SoilSpring, ByRef MyN As Integer, ByRef MySVE As Double)
            Dim MyAC As Double
            ' Springs that are not active for stage MyN keep their Sa and R.
            If SP.IsActive(MyN) = True Then
                MyAC = Rankine_Ka(SP.Fr(MyN), True)
                'The Active Pressure is the pressure held by the same soil induced by the Ka * SVstress - 2 * c * sqrt(Ka)
                SP.Sa(MyN) = MyAC * MySVE - 2 * SP.c(MyN) * Math.Sqrt(MyAC)
                ' Negative values from cohesion (the tension zone) are set to 0.
                SP.Sa(MyN) = Math.Max(SP.Sa(MyN), 0)
                ' Set Passive Pressure = to the Active Pressure to start iterations
                ' the Passive Pressure will be approach to (equal to or Greater than depending on the amount of soil mobilized)
                SP.R(MyN) = SP.Sa(MyN)
            End If
        End Sub
        Private Function IntegrateWallForce(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer) As Double
            Dim RTOT As Double

            ' Compute Integration of the Wall Forces
            Dim I As Integer
            Select Case MySide
                Case -1
                    For I = i1 To i2 - 1
                        RTOT += (MyW.SpLJ(I).R(MyN) + MyW.SpLI(I + 1).R(MyN)) * 0.5 * (MyW.RES.EL(I) - MyW.RES.EL(I + 1))
                    Next
                Case 1
                    For I = i1 To i2 - 1
                        RTOT += (MyW.SpRJ(I).R(MyN) + MyW.SpRI(I + 1).R(MyN)) * 0.5 * (MyW.RES.EL(I) - MyW.RES.EL(I + 1))
                    Next

            End Select
            IntegrateWallForce = RTOT

        End Function
        Private Sub AdjustPressuresOnWall(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef iTOP As Integer, ByRef MySide As Integer, ByRef IsActiveB As Boolean)

            ' ******************************************************************************************
            ' Reduce the follonwing wall by the passive weges from the wall bottom accross
            ' All the active passive wedges

            Dim iTopT, iBotT As Integer
            Dim I As Integer
            Dim UB As Integer = MyCFS.GetUpperBound(0)
            For I = 0 To UB

                If I = 0 Then
                    iTopT = iTOP
                End If
                ' Each interval runs from the previous search's base node down to this one's, so
                ' the searches are taken in array order as consecutive wall intervals.
                iBotT = Find_iAtEL(MyW, MyCFS(I).PTbase.Y)
                AdjustPressuresOnInterval(MyN, iTopT, iBotT, MyW, MySide, iTOP, IsActiveB, MyCFS(I).FX)
                iTopT = iBotT
            Next

            Select Case MySide
                Case -1 ' Left
                    MyW.SpLJ(iBotT).R(MyN) = 0
                Case 1
                    MyW.SpRJ(iBotT).R(MyN) = 0
            End Select

            For I = 0 To UB

                iBotT = Find_iAtEL(MyW, MyCFS(I).PTbase.Y)
                AdjustNodePointPressures(MyN, MyW, MySide, iBotT)

            Next

        End Sub
        Private Sub AdjustPressuresOnWallActiveSearch(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef iTOP As Integer, ByRef MySide As Integer, ByRef IsActiveB As Boolean, ByRef ST As Stage, ByRef DS As DesignSection)

            ' ******************************************************************************************
            ' Reduce the follonwing wall by the passive weges from the wall bottom accross
            ' All the active passive wedges

            Dim iTopT, iBotT As Integer
            Dim I As Integer
            Dim UB As Integer = MyCFS.GetUpperBound(0)
            Dim DFXprevious As Double
            Dim minFactor As Double = 1.0#
            Dim eLevel As Double
            ' If any surface point on this face lies more than 0.25 below the surface elevation,
            ' minFactor drops to 0 and the active pressures may be scaled down. Otherwise the
            ' scale factor is floored at 1.
            Select Case MySide
                ' Side 0 uses the left surface here.
                Case -1, 0 ' Left
                    eLevel = ST.GetSurfaceELleft()
                    For I = 0 To ST.SurfaceL.GetUpperBound(0)
                        If (ST.SurfaceL(I).Y < eLevel - 0.25) Then
                            minFactor = 0.0#
                            Exit For
                        End If
                    Next

                Case 1 ' Right
                    eLevel = ST.GetSurfaceELright()
                    For I = 0 To ST.SurfaceR.GetUpperBound(0)
                        If (ST.SurfaceR(I).Y < eLevel - 0.25) Then
                            minFactor = 0.0#
                            Exit For
                        End If
                    Next

            End Select

            For I = 0 To UB

                If I = 0 Then
                    iTopT = iTOP
                    iBotT = Find_iAtEL(MyW, MyCFS(I).PTbase.Y)
                    ' DFXprevious is the wedge-force increment over the interval. The first
                    ' interval takes the whole FX because the force curve starts at 0 at the wall
                    ' top.
                    DFXprevious = MyCFS(I).FX
                Else
                    iBotT = Find_iAtEL(MyW, MyCFS(I).PTbase.Y)
                    DFXprevious = (MyCFS(I).FX - MyCFS(I - 1).FX)
                End If

                AdjustPressuresOnIntervalActive(MyN, iTopT, iBotT, MyW, MySide, iTOP, IsActiveB, MyCFS(I).FX, ST, DS, DFXprevious, minFactor)
                iTopT = iBotT
            Next

            Select Case MySide
                Case -1 ' Left
                    MyW.SpLJ(iBotT).R(MyN) = 0
                Case 1
                    MyW.SpRJ(iBotT).R(MyN) = 0
            End Select

            For I = 0 To UB

                iBotT = Find_iAtEL(MyW, MyCFS(I).PTbase.Y)
                AdjustNodePointPressures(MyN, MyW, MySide, iBotT)

            Next

        End Sub
        Private Sub AdjustPassiveWedgeForceForLowerForce(ByRef MyN As Integer, ByRef MyW As WallResults, iTOP As Integer)
            Dim I As Integer
            Dim UB As Integer = MyCFS.GetUpperBound(0)
            ' With a single search there is no deeper force to compare with.
            If UB = 0 Then
                Exit Sub
            End If
            Dim HW As Double
            Dim PTU, PTL, MyPower, DistL As Double
            PTL = MyW.RES.EL(iTOP) 'Uppermost at top of wall, lowest at botom of wall
            HW = 1.25
            ' Runs from the second-deepest search upward, so a lowered force cascades to every
            ' shallower search above it.
            For I = UB - 1 To 0 Step -1
                ' A shallower wedge whose force is not below the next deeper one gets the deeper
                ' force scaled by (depth ratio)^1.25. Example: bases 4 and 8 below the top give
                ' 0.5^1.25 ≈ 0.42 * FX(I + 1).
                If MyCFS(I).FX >= MyCFS(I + 1).FX Then
                    PTU = PTL - MyCFS(I).PTbase.Y
                    DistL = PTL - MyCFS(I + 1).PTbase.Y
                    MyPower = PTU / DistL
                    MyPower = MyPower ^ HW
                    MyCFS(I).FX = MyPower * MyCFS(I + 1).FX
                End If
            Next

        End Sub
        Private Sub AdjustPressuresOnInterval(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef iTOP As Integer, ByRef IsActiveB As Boolean, ByRef MyCFS_FORCE As Double)

            Dim RTOT, RWALL, ELTOP, ELBOT As Double
            ' Compute the total force between the to wall elevations
            ' Individual force at each elevation
            ' Integrate for the force 
            RWALL = IntegrateWallForce(MyN, MyW, i1, i2, MySide)

            ELTOP = MyW.RES.EL(i1) 'Uppermost at top of wall, lowest at botom of wall
            ELBOT = MyW.RES.EL(i2)

            RTOT = NetForceBetweelElevations(ELTOP, ELBOT, iTOP, MyW)
            ' A negative passive wedge force zeros the passive pressures on the interval.
            If IsActiveB = False And MyCFS_FORCE < 0 Then
                MultiplyPressuresByFactor(MyN, 0.0#, i1, i2, MyW, MySide, IsActiveB) ' the passive should decrease, then give the computation opportunity to find a more adequate one
                '**************************************************************
            Else
                ' No required force means the pressures are left as they are. The active variant
                ' also exits at exactly 0.
                If RTOT < 0 Then Exit Sub
                ' Below the top interval the passive pressure continues linearly from the value
                ' the interval above left at i1. This only applies when the soil does not change
                ' across the segment.
                If i1 > iTOP And IsActiveB = False Then
                    Dim DoneWithSeg As Boolean
                    DoneWithSeg = AdjustPressuresOnSegFromPrevious(MyN, MyW, MySide, i1, i2, RTOT, IsActiveB)
                    If DoneWithSeg = True Then Exit Sub
                End If
                If RWALL > 0 Then
                    ' Example: RTOT = 30 and RWALL = 40 scale every pressure in the interval by
                    ' 0.75.
                    MultiplyPressuresByFactor(MyN, RTOT / RWALL, i1, i2, MyW, MySide, IsActiveB)
                Else 'Redistribute the forces according to the average SV's

                    ' With no current pressure to scale, the force is laid out from the vertical
                    ' stresses instead.
                    AdjustPressuresOnSegmentBySVE(MyN, RTOT, i1, i2, MyW, MySide, IsActiveB)
                End If
                ' So the active limiting interface and tension crack will only be something from the above point of view but it will be  reduced by other failures
            End If

        End Sub
        Private Sub AdjustPressuresOnIntervalActive(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef iTOP As Integer, ByRef IsActiveB As Boolean, ByRef MyCFS_FORCE As Double, ByRef ST As Stage, ByRef DS As DesignSection, ByRef DFXprevious As Double, ByRef minFactor As Double)

            Dim RTOT, RWALL, ELTOP, ELBOT, rwallActiveTheoretical As Double
            ' Compute the total force between the to wall elevations
            ' Individual force at each elevation
            ' Integrate for the force 
            RWALL = IntegrateWallForce(MyN, MyW, i1, i2, MySide)
            rwallActiveTheoretical = RWALL ' modified below
            If ST.Water.Mode = 2 Or ST.Water.Mode = 4 Or ST.Water.Mode = 5 Then ' Modified 23.08.19, because often this did not constitute an upper bound load
                RWALL = RankineActiveFromNodeToNode(MyN, MyW, ST, i1, i2, MySide, DS)
            End If

            ELTOP = MyW.RES.EL(i1) 'Uppermost at top of wall, lowest at botom of wall
            ELBOT = MyW.RES.EL(i2)

            RTOT = NetForceBetweelElevations(ELTOP, ELBOT, iTOP, MyW)
            If ST.Water.Mode = 2 Or ST.Water.Mode = 4 Or ST.Water.Mode = 5 Then
                ' The pressures are scaled from rwallActiveTheoretical, so RWALL is only lifted
                ' when it is under half of that. Example: current 100, Rankine 40, 100 > 80, so
                ' RWALL = 40 + 0.2 * 60 = 52.
                If rwallActiveTheoretical > 2.0 * RWALL Then
                    RWALL = RWALL + 0.2 * (rwallActiveTheoretical - RWALL) 'envorced upper bound
                End If
            End If
            If IsActiveB = False And MyCFS_FORCE < 0 Then
                MultiplyPressuresByFactor(MyN, 0.0#, i1, i2, MyW, MySide, IsActiveB) ' the passive should decrease, then give the computation opportunity to find a more adequate one
                '**************************************************************
            Else
                If RTOT <= 0 Then Exit Sub
                If i1 > iTOP And IsActiveB = False Then
                    Dim DoneWithSeg As Boolean
                    DoneWithSeg = AdjustPressuresOnSegFromPrevious(MyN, MyW, MySide, i1, i2, RTOT, IsActiveB)
                    If DoneWithSeg = True Then Exit Sub
                End If
                If RWALL > 0 Then
                    ' The factor multiplies the current pressures, whose integral is
                    ' rwallActiveTheoretical. In water modes 2, 4 and 5 the result is RTOT *
                    ' rwallActiveTheoretical / RWALL rather than RTOT. With minFactor = 1 the
                    ' active pressures can only grow here, never drop.
                    MultiplyPressuresByFactor(MyN, Math.Max(RTOT / RWALL, minFactor), i1, i2, MyW, MySide, IsActiveB)
                Else 'Redistribute the forces according to the average SV's

                    AdjustPressuresOnSegmentBySVE(MyN, RTOT, i1, i2, MyW, MySide, IsActiveB)
                End If
                ' So the active limiting interface and tension crack will only be something from the above point of view but it will be  reduced by other failures
            End If

        End Sub
        Public Function RankineActiveFromNodeToNode(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef i1 As Integer, ByRef i2 As Integer, ByRef DR_SIDE As Integer, ByRef DS As DesignSection) As Double
            Dim SVact(MyW.Nd) As Double
            Dim SVpa(MyW.Nd) As Double
            Dim PAssL(MyW.Nd) As Double
            Dim MyST2 As New Stage
            Dim MyAC As Double
            Dim MySV As Double
            Dim I As Integer

            Dim ResultADD As Double
            Dim ResultTOT As Double
            Dim ElLeft As Double
            Dim ElRight As Double
            Dim ELwater As Double

            MyST.GetLeftRightWaterElev(ElLeft, ElRight, MyW.RES.x)
            Dim gammaWater = DS.Water(0).g * DS.ProjectInfo.ConvG

            If DR_SIDE <= 0 Then
                For I = i1 To i2
                    ' Rankine Ka = (1 - sin φ) / (1 + sin φ) with Fr in radians, as Math.Sin
                    ' requires. Example: 30° gives Ka = 1/3.
                    MyAC = (1 - Math.Sin(MyW.SpLI(I).Fr(MyN))) / (1 + Math.Sin(MyW.SpLI(I).Fr(MyN)))
                    ' Water pressure is the head above the node times the water unit weight. It is
                    ' 0 for nodes above the water level, so MySV is the effective vertical stress.
                    ELwater = Math.Max(ElLeft - MyW.RES.EL(I), 0.0#) * gammaWater
                    MySV = MyW.SvTL(I, MyN) - ELwater
                    SVact(I) = Math.Max(MySV * MyAC - 2 * MyW.SpLI(I).c(MyN) * Math.Sqrt(MyAC), 0.0#) '2*c*sqrt(ka) is the horizontal pa
                    MyAC = (1 - Math.Sin(MyW.SpLJ(I).Fr(MyN))) / (1 + Math.Sin(MyW.SpLJ(I).Fr(MyN)))
                    PAssL(I) = Math.Max(MySV * MyAC - 2 * MyW.SpLJ(I).c(MyN) * Math.Sqrt(MyAC), 0.0#)
                Next
            Else
                ' The right side fills every node 0..Nd, while the left fills only i1..i2. Only
                ' i1..i2 is read below.
                For I = 0 To MyW.Nd
                    MyAC = (1 - Math.Sin(MyW.SpRI(I).Fr(MyN))) / (1 + Math.Sin(MyW.SpRI(I).Fr(MyN)))
                    ELwater = Math.Max(ElRight - MyW.RES.EL(I), 0.0#) * gammaWater
                    MySV = MyW.SvTR(I, MyN) - ELwater
                    SVact(I) = Math.Max(MySV * MyAC - 2 * MyW.SpRI(I).c(MyN) * Math.Sqrt(MyAC), 0.0#)
                    MyAC = (1 - Math.Sin(MyW.SpRJ(I).Fr(MyN))) / (1 + Math.Sin(MyW.SpRJ(I).Fr(MyN)))
                    PAssL(I) = Math.Max(MySV * MyAC - 2 * MyW.SpRJ(I).c(MyN) * Math.Sqrt(MyAC), 0.0#)
                Next
            End If

            For I = i1 + 1 To i2
                ' Each segment is a trapezoid between the J-spring value at its upper node and the
                ' I-spring value at its lower node, matching IntegrateWallForce.
                ResultADD = (MyW.RES.EL(I - 1) - MyW.RES.EL(I)) * (PAssL(I - 1) + SVact(I)) / 2.0#
                ResultTOT += ResultADD
            Next

            Return ResultTOT
        End Function

        Public Function NetForceBetweelElevations(ByRef EL1 As Double, ByRef EL2 As Double, ByRef iTOP As Integer, ByRef MyW As WallResults) As Double
            Dim F1, F2, Ftot As Double
            F1 = ForceAtElevation(EL1, iTOP, MyW)
            F2 = ForceAtElevation(EL2, iTOP, MyW)
            ' EL2 is the lower elevation, so this is the wedge-force increase across the interval.
            Ftot = F2 - F1
            NetForceBetweelElevations = Ftot
        End Function
        Public Function ForceAtElevation(ByRef myEL As Double, ByRef iTOP As Integer, ByRef MyW As WallResults) As Double
            Dim PX(), PY() As Double
            Dim I, J, UB As Integer
            ' Data to solve the equasion as a simple y=f(x) X=distance / y = Active Wedge Force
            UB = MyCFS.GetUpperBound(0) + 1 'To incorporate the start 0.0 in the equation data
            ReDim PX(UB), PY(UB)
            ' The (0, 0) point makes the force at the wall top zero. X is depth below EL(iTOP),
            ' positive downward.
            PX(0) = 0
            PY(0) = 0
            For I = 1 To UB ' I do 1 to ub because UB starts at one due to the 0.0 placed previously
                'Distance in X at the passive active interface
                J = I - 1
                PX(I) = MyW.RES.EL(iTOP) - MyCFS(J).PTbase.Y
                'Load at the active passive interface bottom
                PY(I) = MyCFS(J).FX
            Next
            ' Distance in X at the elevation of interest
            Dim XFind As Double
            XFind = MyW.RES.EL(iTOP) - myEL
            ' Load includint the "SHEAR" as a function of the distance from the interface. Astoundishly enough it is almost linear
            ' This method explicitely returns 0.0 if the Elevation is greater than all the data points, otherwise try value from BACK of the array because some times the surface is shaped like a steps of ladder
            Find_VALatX(PX, PY, XFind, ForceAtElevation, 0)
        End Function
        Public Sub MultiplyPressuresByFactor(ByRef MyN As Integer, ByRef mFactor As Double, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef IsActiveB As Boolean)
            Dim I As Integer
            ' Active scales R and Sa; passive scales R and Sp. Side 0 changes nothing.
            If IsActiveB = True Then
                Select Case MySide
                    Case -1
                        ' First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpLJ(I).R(MyN) = MyW.SpLJ(I).R(MyN) * mFactor
                            MyW.SpLJ(I).Sa(MyN) = MyW.SpLJ(I).Sa(MyN) * mFactor
                        Next
                        For I = i1 + 1 To i2
                            MyW.SpLI(I).R(MyN) = MyW.SpLI(I).R(MyN) * mFactor
                            MyW.SpLI(I).Sa(MyN) = MyW.SpLI(I).Sa(MyN) * mFactor
                        Next
                    Case 1
                        ' First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpRJ(I).R(MyN) = MyW.SpRJ(I).R(MyN) * mFactor
                            MyW.SpRJ(I).Sa(MyN) = MyW.SpRJ(I).Sa(MyN) * mFactor
                        Next
                        For I = i1 + 1 To i2
                            MyW.SpRI(I).R(MyN) = MyW.SpRI(I).R(MyN) * mFactor
                            MyW.SpRI(I).Sa(MyN) = MyW.SpRI(I).Sa(MyN) * mFactor
                        Next
                End Select
            Else ' is passive
                Select Case MySide
                    Case -1
                        ' First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpLJ(I).R(MyN) = MyW.SpLJ(I).R(MyN) * mFactor
                            MyW.SpLJ(I).Sp(MyN) = MyW.SpLJ(I).Sp(MyN) * mFactor
                        Next
                        For I = i1 + 1 To i2
                            MyW.SpLI(I).R(MyN) = MyW.SpLI(I).R(MyN) * mFactor
                            MyW.SpLI(I).Sp(MyN) = MyW.SpLI(I).Sp(MyN) * mFactor
                        Next
                    Case 1
                        ' First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpRJ(I).R(MyN) = MyW.SpRJ(I).R(MyN) * mFactor
                            MyW.SpRJ(I).Sp(MyN) = MyW.SpRJ(I).Sp(MyN) * mFactor
                        Next
                        For I = i1 + 1 To i2
                            MyW.SpRI(I).R(MyN) = MyW.SpRI(I).R(MyN) * mFactor
                            MyW.SpRI(I).Sp(MyN) = MyW.SpRI(I).Sp(MyN) * mFactor
                        Next
                End Select

            End If
        End Sub
        Private Sub AdjustPressuresOnSegmentBySVE(ByRef MyN As Integer, ByRef FXTOT As Double, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef IsActiveB As Boolean)
            '****************************************************'
            ' AdjustPressuresOnSegmentBySVE is to reduce the active soil pressure just because
            ' The active force needed is lower than that computed by the wall at the elevation interval
            ' Therefore the pressure reduction was distributed based on the SVstress
            ' This is not longer used for the passive pressures. the passive pressures are allowed to increase only
            ' But not to decrease because a lesser force was required
            '********************************************************

            Dim SV1, SV2, DH, ADJFT, AVESV, F1, F2 As Double

            Select Case MySide
                Case -1
                    SV1 = MyW.SvL(i1, MyN)
                    SV2 = MyW.SvL(i2, MyN)
                Case 1
                    SV1 = MyW.SvR(i1, MyN)
                    SV2 = MyW.SvR(i2, MyN)
            End Select
            ' Based on the Force / Elevation needed and the Average SV's
            DH = MyW.RES.EL(i1) - MyW.RES.EL(i2)
            ' Splits the needed force in proportion to the vertical stress at each end, so the
            ' trapezoid still integrates to FXTOT. Example: FXTOT = 60, DH = 3, SV1 = 20, SV2 = 40
            ' gives F1 = 13.33, F2 = 26.67, and (13.33 + 26.67) / 2 * 3 = 60.
            ADJFT = FXTOT / DH
            AVESV = (SV1 + SV2) / 2.0#
            F1 = ADJFT * SV1 / AVESV
            F2 = ADJFT * SV2 / AVESV

            DistributeForcesOnSeg(MyN, F1, F2, i1, i2, MyW, MySide, IsActiveB)

        End Sub
        Private Sub DistributeForcesOnSeg(ByRef MyN As Integer, ByRef sh1 As Double, ByRef sh2 As Double, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef IsActiveB As Boolean)

            Dim DH, SLP As Double
            Dim I As Integer

            DH = MyW.RES.EL(i1) - MyW.RES.EL(i2)
            ' The pressure varies linearly from sh1 at EL(i1) to sh2 at EL(i2), and Sa or Sp is
            ' set to the same value as R.
            SLP = (sh2 - sh1) / DH
            If IsActiveB = True Then
                Select Case MySide
                    Case -1 'Left Side
                        'First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpLJ(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpLJ(I).Sa(MyN) = MyW.SpLJ(I).R(MyN)
                        Next

                        For I = i1 + 1 To i2
                            MyW.SpLI(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpLI(I).Sa(MyN) = MyW.SpLI(I).R(MyN)
                        Next
                    Case 1 'Right Side
                        'First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpRJ(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpRJ(I).Sa(MyN) = MyW.SpRJ(I).R(MyN)
                        Next
                        For I = i1 + 1 To i2
                            MyW.SpRI(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpRI(I).Sa(MyN) = MyW.SpRI(I).R(MyN)
                        Next

                End Select
            Else
                ' passive wall
                Select Case MySide
                    Case -1 'Left Side
                        'First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpLJ(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpLJ(I).Sp(MyN) = MyW.SpLJ(I).R(MyN)
                        Next

                        For I = i1 + 1 To i2
                            MyW.SpLI(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpLI(I).Sp(MyN) = MyW.SpLI(I).R(MyN)
                        Next
                    Case 1 'Right Side
                        'First node is same SoilIndex So adjust
                        For I = i1 To i2 - 1
                            MyW.SpRJ(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpRJ(I).Sp(MyN) = MyW.SpRJ(I).R(MyN)
                        Next
                        For I = i1 + 1 To i2
                            MyW.SpRI(I).R(MyN) = sh1 + (MyW.RES.EL(i1) - MyW.RES.EL(I)) * SLP
                            MyW.SpRI(I).Sp(MyN) = MyW.SpRI(I).R(MyN)
                        Next

                End Select

            End If

        End Sub

        Private Sub AdjustNodePointPressures(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef iNode As Integer)
            Select Case MySide
                Case -1
                    ' When both sides of a node are the same soil, both take the larger pressure.
                    ' A soil change keeps the jump.
                    If MyW.SpLI(iNode).SoilIndex(MyN) = MyW.SpLJ(iNode).SoilIndex(MyN) Then
                        MyW.SpLJ(iNode).R(MyN) = Math.Max(MyW.SpLJ(iNode).R(MyN), MyW.SpLI(iNode).R(MyN))
                        MyW.SpLI(iNode).R(MyN) = MyW.SpLJ(iNode).R(MyN)
                    End If
                Case 1
                    If MyW.SpRI(iNode).SoilIndex(MyN) = MyW.SpRJ(iNode).SoilIndex(MyN) Then
                        MyW.SpRJ(iNode).R(MyN) = Math.Max(MyW.SpRJ(iNode).R(MyN), MyW.SpRI(iNode).R(MyN))
                        MyW.SpRI(iNode).R(MyN) = MyW.SpRJ(iNode).R(MyN)
                    End If
            End Select

        End Sub
        Private Function AdjustPressuresOnSegFromPrevious(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef DFX1 As Double, ByRef IsActiveB As Boolean) As Boolean
            Dim sh1, sh2, DH As Double
            Select Case MySide
                Case -1
                    If MyW.SpLJ(i1).SoilIndex(MyN) <> MyW.SpLI(i1).SoilIndex(MyN) Then
                        Exit Function
                    End If
                    If MyW.SpLI(i2).SoilIndex(MyN) <> MyW.SpLJ(i1).SoilIndex(MyN) Then
                        Exit Function
                    End If
                    DH = MyW.RES.EL(i1) - MyW.RES.EL(i2)
                    sh1 = MyW.SpLI(i1).R(MyN)
                    ' The top pressure sh1 is kept and sh2 is picked so the trapezoid area equals
                    ' DFX1. Example: DFX1 = 30, DH = 2, sh1 = 10 gives sh2 = 20. sh2 is not
                    ' clamped and goes negative when sh1 * DH exceeds 2 * DFX1.
                    sh2 = (2 * DFX1 / DH) - sh1
                    DistributeForcesOnSeg(MyN, sh1, sh2, i1, i2, MyW, MySide, IsActiveB)
                Case 1
                    If MyW.SpRJ(i1).SoilIndex(MyN) <> MyW.SpRI(i1).SoilIndex(MyN) Then
                        Exit Function
                    End If
                    If MyW.SpRI(i2).SoilIndex(MyN) <> MyW.SpRJ(i1).SoilIndex(MyN) Then
                        Exit Function
                    End If
                    DH = MyW.RES.EL(i1) - MyW.RES.EL(i2)
                    sh1 = MyW.SpRI(i1).R(MyN)
                    sh2 = (2 * DFX1 / DH) - sh1
                    DistributeForcesOnSeg(MyN, sh1, sh2, i1, i2, MyW, MySide, IsActiveB)
            End Select

            Return True

        End Function
        Private Sub AdjustPressuresOnWallEnhanced(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef iTOP As Integer, ByRef MySide As Integer, ByRef IsActiveB As Boolean, ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef Windex As Integer)
            '10 -15- 13'
            ' This will be the routine that will "Tune" the loading with the distribution of the Shear Stress
            '     This driven by the Maximum Load allowed
            '     A Maximum Load will be assigned to each segment
            '        For active loading maximum will be the Maximum computed by the passive wedge
            ' Each reduction of the loading below the maximum induced by the active wedge will set a maximum at the particular segment 
            ' That maximum on the segment will become the controling one unless preceeded by a lesser other maximum

            ' Thus the algorithm to "smooth" the load transfer will have to Scan the SEGMENT limits to compute the maximum allowable at each segment
            ' After computing the "Limits" the next procedure will be to run all of the segments starting from the smallest limit sequentially transferring load to the "NEXT" availanle segment
            ' Proportioning the ACTUAL passive wedge on each segment and never transferring more than that limit


            Dim I, iBot As Integer
            Dim MaxI As Integer
            MaxI = MyW.RES.EL.GetUpperBound(0)
            ' Fewer than three nodes are left unsmoothed.
            If MaxI < 2 Then Exit Sub ' This is to smooth out only 2 or more eleements otherwise do not try to smooth
            iBot = MaxI
            I = Math.Max(0, iTOP)

            Dim ModeEach As Integer

            Dim ModeArray As Integer() ' Use this to see if we are adjusting all or a just an exterior face. -1 is left face, 0 is both faces, 1 is right
            ' Side 0 smooths the left face first, then the right.
            If MySide = 0 Then
                ReDim ModeArray(1)
                ModeArray(0) = -1 ' this is the first value (for the left face
                ModeArray(1) = 1
            Else
                ReDim ModeArray(0)
                ModeArray(0) = MySide
            End If

            For Each ModeEach In ModeArray 'Do it for all sides regardless of what side is determined ' initially to search for the critical elevation in case of boiling

                ApplyOscillationFocusedSmoothing(MyN, MyW, ModeEach, I, iBot, IsActiveB, P3, DS, Windex)

            Next ' for the modeEach


        End Sub
    End Class
End Module
End Namespace
