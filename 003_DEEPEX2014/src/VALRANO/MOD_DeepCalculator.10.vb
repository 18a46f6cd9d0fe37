' Computes values for MSE soil blocks from supports and RT_Line polylines. One part gives the
' force a free-ended support can add where it crosses the block lines r and rb. Another builds a
' new RT_Line through the free ends of selected supports up to the ground surface and fills each
' node with soil, water, stress and optional surcharge values. The rest integrate a per-node
' horizontal value down an RT_Line with the trapezoid rule and return the force together with its
' moment about a given elevation. These integrators expect yp to fall as the index rises, which is
' the surface-to-bottom order the line builder produces, and they move nodes of the line in place
' when a limit falls between nodes.
Option Strict Off
Option Explicit On


Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Returns a support's resisting force divided by SP.S, optionally projected to horizontal.
        ''' SupportCapacityTypeRequested picks the value: 0 gives the design force capped by
        ''' ultimate capacity, 1 gives allowable capacity and 2 gives ultimate capacity. Any other
        ''' code, and every case the branches below skip, returns 0.
        ''' </summary>
        Public Shared Function MSE_SoilMassBlock_ResistingForce(ByRef SP As MOD_Supports.Support, ByRef r As MOD_RT_WALL.RT_Line, ByRef rb As MOD_RT_WALL.RT_Line, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef ST As MOD_StageClass.Stage, ByRef DR_SIDE As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByVal tempECHO As String, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal ToHorizontal As Boolean, ByVal SupportCapacityTypeRequested As Integer) As Double

            MSE_SoilMassBlock_ResistingForce = 0.0

            ' Only supports of Type 0 are evaluated; any other type leaves the result at 0.
            Select Case SP.Type
                Case Is <> 0
                Case Else
                    ' A support whose end is tied to a wall (WallIndexEnd >= 0) is not evaluated.
                    If SP.WallIndexEnd >= 0 Then
                    Else
                        Dim PB As MOD_RC_Slab.Node3D = SP.GetEndPoint
                        ' Only end points outside the MSE lines go on. The segment from the
                        ' support start (SP.X, SP.Z) to its end is intersected with r first, and
                        ' with rb only when r gives no crossing.
                        If PointIsWithinMSElines(PB.X, PB.Z, r, rb, ST, DR_SIDE) = False Then
                            Dim PI As MOD_RC_Slab.Node3D = MOD_RT_WALL.RT_Line_IntersectsLineSegment(r, SP.X, SP.Z, PB.X, PB.Z)
                            If IsNothing(PI) = False Then
                            Else
                                PI = MOD_RT_WALL.RT_Line_IntersectsLineSegment(rb, SP.X, SP.Z, PB.X, PB.Z)
                            End If
                            If IsNothing(PI) = False Then
                                ' XmaxLap is the length of support between the crossing point and
                                ' its end, the part lying beyond the block line.
                                Dim XmaxLap As Double = Node_Distance(PB, PI)
                                Dim SIndex As Integer = 0
                                ' SP1 is a separate support sized for results at MyN that receives
                                ' SP's data through CopySupport and is then redesigned, so the
                                ' capacities read below come from SP1.
                                Dim SP1 As New MOD_Supports.Support, nrows As Integer = 10
                                REDIM_Support_Results(MyN, SP1, False, P3.Slabs, DS.ProjectInfo)
                                CopySupport(SP, SP1, False, True, True)
                                ' When the part beyond the crossing is longer than the free
                                ' length, Lfree becomes XmaxLap and Lfix shrinks by the same
                                ' amount so Lfree + Lfix is kept. For example, Lfree 4, Lfix 6 and
                                ' XmaxLap 5 give Lfree 5 and Lfix 5.
                                If XmaxLap <= SP.Lfree Then
                                Else
                                    SP1.Lfree = Max(XmaxLap, SP.Lfree)
                                    SP1.Lfix = SP.Lfree + SP.Lfix - SP1.Lfree
                                End If
                                ' Recomputes SP1's design with the adjusted lengths; Pall and Pult
                                ' read below come from this run.
                                UpdateSingleSupportDesign(SP1, MyN, DS.Staging(Windex).MyWall, P3.Borings(DS.BoringIndex), P3.GeneralInfo.UnitSystem, MySoils, tempUserCode, DS, SIndex, DS.UseCustomLineMode, False, tempECHO, vbTab, P3, False)

                                ' The demand uses SP's own force at stage MyN, raised to its
                                ' prestress when that is larger.
                                Dim tempVal As Double = SP.Fx(MyN)
                                If SP.IsPrestressed(MyN) Then
                                    tempVal = Max(tempVal, SP.Prestress(MyN))
                                End If
                                Dim ResVal_Ms As Double = SP1.Pall(MyN)

                                Dim ResVal_MU As Double = SP1.Pult(MyN)

                                ' For example, Fx 100 and Pult 80 under code 0 give 80.
                                Select Case SupportCapacityTypeRequested

                                    Case Is = 0

                                        MSE_SoilMassBlock_ResistingForce = tempVal
                                        MSE_SoilMassBlock_ResistingForce = Min(tempVal, ResVal_MU)

                                    Case Is = 1

                                        MSE_SoilMassBlock_ResistingForce = ResVal_Ms

                                    Case Is = 2

                                        MSE_SoilMassBlock_ResistingForce = ResVal_MU

                                End Select

                                ' Continuing the example: with SP.S 2, Angle 30 degrees and
                                ' ToHorizontal set, 80 / 2 × |cos 30°| ≈ 34.6.
                                MSE_SoilMassBlock_ResistingForce *= 1 / SP.S
                                If ToHorizontal = True Then
                                    MSE_SoilMassBlock_ResistingForce *= Abs(Cos(RAD(SP.Angle)))
                                End If

                            End If
                        End If
                    End If
            End Select

        End Function

        ''' <summary>
        ''' Builds an RT_Line from the free ends of supports of types 8, 9 and 10 on side DR_SIDE up
        ''' to the ground surface. It inserts nodes at the mesh spacing and fills each node with
        ''' soil, pore pressure, stress and, optionally, surcharge values. It returns Nothing when
        ''' no such support exists. The nodes of the result run from the surface at index 0 down to
        ''' the active wall bottom.
        ''' </summary>
        Public Shared Function MSE_SetRlineAtEdge(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef ST As MOD_StageClass.Stage, ByRef Windex As Integer, ByRef DR_SIDE As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef GWT As MODwater.GroundWaterStageData, ByRef Wres As MOD_WallResults.WallResults, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByVal OptSetSurcharges As Boolean) As MOD_RT_WALL.RT_Line
            Dim T As New List(Of Integer)
            T.Add(8)
            T.Add(9)
            T.Add(10)

            Dim AList As New List(Of Integer)
            ' The last entry of AList starts the polyline, with its elevation replaced by the
            ' active wall bottom.
            AList = DS.ReturnSupportList(Windex, T, MyN, True, True, DR_SIDE)

            If AList.Count = 0 Then
                Return Nothing
            End If

            Dim Y1 As Double = ST.WallBottomActive

            Dim L1 As New List(Of Node3D)
            Dim ii As Integer = AList.Count - 1
            L1.Add(DS.Supports(AList.Item(ii)).ReturnEndPointTBnotConnectedEnd)
            L1.Item(0).Z = Y1


            ' TB is AngleFromY converted from degrees to radians; it is passed only to the
            ' surcharge calculation.
            Dim TB As Double = DS.AngleFromY * PI / 180

            Dim P1 As Node3D
            Dim tempZ As Double
            ' The remaining supports are walked from the second-to-last back to the first. An end
            ' point is kept only when the ground surface at its X lies above it, so the end is
            ' buried. Its X is clamped to the previous node's X, so on the active side X never
            ' increases along L1 and on the passive side it never decreases. For example, on the
            ' active side a previous X of 3.0 and a new end at X 3.4 store the new node at 3.0.
            If DR_SIDE <= 0 Then
                'ACTIVE SIDE:
                For i As Integer = ii - 1 To 0 Step -1

                    P1 = New Node3D
                    P1 = DS.Supports(AList.Item(i)).ReturnEndPointTBnotConnectedEnd

                    tempZ = Y_SurfaceGeneral(MyN, P1.X, DS, P3)
                    If tempZ > P1.Z Then
                        If P1.X <= L1.Item(L1.Count - 1).X Then
                            L1.Add(P1)
                        Else
                            P1.X = L1.Item(L1.Count - 1).X
                            L1.Add(P1)
                        End If

                    End If
                Next i
            Else
                'PASSIVE SIDE:
                For i As Integer = ii - 1 To 0 Step -1

                    P1 = New Node3D

                    P1 = DS.Supports(AList.Item(i)).ReturnEndPointTBnotConnectedEnd

                    tempZ = Y_SurfaceGeneral(MyN, P1.X, DS, P3)
                    If tempZ > P1.Z Then
                        If P1.X >= L1.Item(L1.Count - 1).X Then

                            L1.Add(P1)
                        Else
                            P1.X = L1.Item(L1.Count - 1).X
                            L1.Add(P1)
                        End If

                    End If

                Next i

            End If

            ' Closes the polyline with a point on the ground surface above the last kept node, so
            ' L1 always has at least two nodes.
            Dim X2 As Double = L1.Item(L1.Count - 1).X
            Dim Y2 As Double = Y_SurfaceGeneral(MyN, X2, DS, P3)
            L1.Add(New Node3D With {.X = X2, .Z = Y2})

            Dim ACTIVESIDE As Boolean = True
            If DR_SIDE > 0 Then
                ACTIVESIDE = False
            End If
            Dim BETA2 As Double = SurfaceAngle_AtX(MyN, DS.MyWall(Windex), ST, ACTIVESIDE, X2, P3)

            ' L2 walks L1 backwards, so it starts at the surface node and ends at the bottom node,
            ' with nodes inserted every DHmin along each segment.
            Dim L2 As New List(Of Node3D)
            ii = L1.Count - 1
            Dim DHmin As Double = DS.PARATIE_Mesh
            L2.Add(L1.Item(ii).Clone)
            Dim Y0 As Double = L1.Item(ii).Z

            For i As Integer = ii - 1 To 0 Step -1

                Dim Dmax As Double = Node_Distance(L1.Item(i + 1), L1.Item(i))
                ' The 0.01 margin keeps an inserted node from landing almost on the segment end,
                ' which is added right after. A segment 2.5 long with DHmin 1 gets nodes at 1 and
                ' 2, while one 2.005 long gets only the node at 1.
                For y_ As Double = 0 + DHmin To CDbl(Dmax - 0.01) Step DHmin
                    Dim tempNodeMid As New Node3D
                    If Find_NodeBetweenNodes3DFull(L1.Item(i + 1), L1.Item(i), y_, tempNodeMid, True) = True Then
                        L2.Add(tempNodeMid.Clone)
                    End If

                Next

                L2.Add(L1.Item(i).Clone)

            Next

            Dim RLINE As New MOD_RT_WALL.RT_Line
            ' Redim_RT_Line receives the line after np is set; the loop below writes indices 0 to
            ' np into its arrays.
            RLINE.np = L2.Count - 1

            Dim itop As Integer = L2.Count - 1
            MOD_RT_WALL.Redim_RT_Line(RLINE, MyN, True)

            Dim FLAGTEMP As New List(Of Double)
            Dim FLAGTEMP2 As New List(Of Double)
            ' montaggio is -1 only for DR_SIDE = 1 and +1 otherwise; it goes to every surcharge
            ' calculation.
            Dim montaggio As Integer = 1
            If DR_SIDE = 1 Then
                montaggio = -1
            End If

            Dim ZHT As Double
            ' With ZHT = -1, Max(-q * ZHT, 0) reduces to Max(q, 0). For example, q = 5 stays 5 and
            ' q = -3 becomes 0, so negative surcharge results are dropped.
            ZHT = -1.0
            ' Left at its default False and passed to each surcharge call.
            Dim Me_Is_ModMain_Flag As Boolean

            For i As Integer = 0 To RLINE.np
                RLINE.xp(i) = L2(i).X
                RLINE.yp(i) = L2(i).Z
                ' Soil is looked up at each node from the boring at that X. The friction angle is
                ' stored in radians, cohesion is scaled by ConvC, and the i and j sides get the
                ' same values.
                Dim tempBoring As Boring = DS.BoringAtX(RLINE.xp(i), MyN, MySoils, P3.Borings, P3, False)
                Dim MySoil1 As Soil = ModMain.SoilAt_XYZ(MyN, RLINE.xp(i), RLINE.yp(i), DS, tempBoring, MySoils, tempUserCode, False, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0.0)
                RLINE.fri(i) = MySoil1.FR * PI / 180
                RLINE.frj(i) = RLINE.fri(i)
                RLINE.ci(i) = MySoil1.c * DS.ProjectInfo.ConvC
                RLINE.cj(i) = RLINE.ci(i)
                RLINE.SoilType(i) = MySoil1.SoilType
                RLINE.Kx(i) = MySoil1.Kx
                RLINE.gd(i) = MySoil1.gd
                RLINE.gt(i) = MySoil1.gt
                RLINE.v(i) = MySoil1.v

                Dim tempW As Double = Water_EL(MyN, GWT, RLINE.xp(i), DS.MyWall(Windex).X, DS.Staging(0).S(MyN))
                ' up is the pore pressure at the node, and svt adds it to the quick effective
                ' vertical stress: sve 80 and up 20 give svt 100.
                RLINE.up(i, MyN) = Water_UatXYZ(MyN, GWT, DS.MyWall(Windex), ST, ST, RLINE.xp(i), RLINE.yp(i), 0.0, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, Wres, P3)

                RLINE.sve(i, MyN) = SVE_QUICK(MyN, RLINE.xp(i), RLINE.yp(i), tempBoring, MySoils, DS, True, tempUserCode, P3)
                RLINE.svt(i, MyN) = RLINE.sve(i, MyN) + RLINE.up(i, MyN)

                If ST.UseWallFRA Then
                    FLAGTEMP.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), RLINE.fri(i)))

                Else
                    FLAGTEMP.Add(0)
                End If

                If ST.UseWallFRA Then
                    FLAGTEMP2.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), RLINE.frj(i)))
                Else
                    FLAGTEMP2.Add(0)
                End If

            Next

            ' qx is filled only when OptSetSurcharges is set; otherwise it keeps what
            ' Redim_RT_Line left.
            If OptSetSurcharges = True Then

                ' With no walls, the current stage ST and wall Windex supply the wall Y and stage
                ' for every node.
                If DS.GetNumberOfWalls = 0 Then
                    For i As Integer = 0 To RLINE.np
                        Dim qresult As Double = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, RLINE.xp(i), DS.MyWall(Windex).Y, RLINE.yp(i), RLINE.v(i), ST, DS.MyWall(Windex), DS, montaggio, TB, tempUserCode, DR_SIDE, SoilCase1, UseStandardFactorB, StandardFactor, False, Me_Is_ModMain_Flag, P3, 0)

                        qresult = Max(-qresult * ZHT, 0.0)
                        RLINE.qx(i, MyN) = qresult
                    Next
                Else
                    For i As Integer = 0 To RLINE.np

                        ' With walls, the wall found at the node's X supplies Y and stage: the
                        ' first listed wall on the active side, the last one on the passive side,
                        ' and Windex when the list is empty or Nothing.
                        Dim CheckIndex As List(Of Integer) = DS.ListOfWallsAtX(RLINE.xp(i), MyN)
                        Dim A1 As Integer = Windex
                        If IsNothing(CheckIndex) = False Then
                            If CheckIndex.Count > 0 Then

                                If DR_SIDE <= 0 Then
                                    A1 = CheckIndex.Item(0)
                                Else
                                    A1 = CheckIndex.Item(CheckIndex.Count - 1)
                                End If
                            End If
                        End If
                        Dim Qresult As Double = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, RLINE.xp(i), DS.MyWall(A1).Y, RLINE.yp(i), RLINE.v(i), DS.Staging(A1).S(MyN), DS.MyWall(A1), DS, montaggio, TB, tempUserCode, DR_SIDE, SoilCase1, UseStandardFactorB, StandardFactor, False, Me_Is_ModMain_Flag, P3, 0)

                        Qresult = Max(-Qresult * ZHT, 0.0)
                        RLINE.qx(i, MyN) = Qresult

                    Next
                End If

            End If

            ' Each node's angle is measured toward the node above it (index i-1). Node 0 has no
            ' predecessor, so it copies node 1's angle, which exists because the line always has
            ' at least two nodes.
            For i As Integer = 1 To RLINE.np
                RLINE.an(i) = FindAnglefromX(RLINE.xp(i), RLINE.yp(i), RLINE.xp(i - 1), RLINE.yp(i - 1))
            Next
            RLINE.an(0) = RLINE.an(1)

            ' np is reset from the xp array's upper bound before returning.
            RLINE.np = RLINE.xp.GetUpperBound(0)
            Return RLINE


        End Function

        ''' <summary>
        ''' Integrates EQx at stage MyN down the line from node i0 to elevation yb with the
        ''' trapezoid rule and returns the horizontal force. MDR_EQ receives the sum of each strip's
        ''' force times the height of its centroid above zROT. yp must fall as the index rises so
        ''' each DEL is positive.
        ''' </summary>
        Public Shared Function MSE_RTline_FX_MEQ(ByVal r As MOD_RT_WALL.RT_Line, ByRef MyN As Integer, ByRef i0 As Integer, ByRef yb As Double, ByRef MDR_EQ As Double, ByRef zROT As Double) As Double
            Dim i As Integer, DEL As Double, TResult1 As Double, DEN As Double, SDR_EQ As Double
            'This calculates integral of FX from Ry to EB.
            'This version takes the horizonal resultant and the moment about (x=0,y=zROT) of this resultant.
            '  Resultant moment is positive counter clockwise

            'Part 1:
            MDR_EQ = 0.0
            MSE_RTline_FX_MEQ = 0.0

            ' ib is the node that Find_iAtEL gives for yb; a yb below the last node makes ib the
            ' last node, so the rest of the line is integrated.
            Dim ib As Integer = Find_iAtEL(r.yp, yb)
            Dim im As Integer = r.xp.GetUpperBound(0)
            If yb < r.yp(im) Then
                ib = im
            End If

            Select Case ib

                ' When ib is the last node, no node is moved.
                Case Is = im
                    'No adjustement of yj of r
                    For i = i0 + 1 To ib
                        DEL = r.yp(i - 1) - r.yp(i)
                        ' Each strip's force is the mean of its end values times its height: EQx
                        ' 10 and 20 over yp 5 to 3 give 15 × 2 = 30.
                        DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                        MSE_RTline_FX_MEQ += DEN

                        Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                        ' The centroid elevation is the strip's top elevation minus the offset
                        ' from TrapezoidRight_Center. Its height above zROT times the strip force
                        ' is the strip's moment, which is positive counter clockwise.
                        Dim ElCG As Double = r.yp(i - 1) - PosXCG

                        SDR_EQ = (ElCG - zROT) * DEN
                        TResult1 += SDR_EQ
                    Next
                Case Else
                    ' yb lies between nodes ib and ib+1, so node ib+1 is moved up to yb with a
                    ' value interpolated there, and the sum runs through ib+1. Arrays are
                    ' reference objects, so although r is ByVal these writes reach the caller's yp
                    ' and EQx.
                    If yb < r.yp(ib) Then
                        r.EQx(ib + 1, MyN) = Find_VALinBetweenX(yb, r.yp(ib + 1), r.EQx(ib + 1, MyN), r.yp(ib), r.EQx(ib, MyN))
                        r.yp(ib + 1) = yb

                        For i = i0 + 1 To ib + 1
                            DEL = r.yp(i - 1) - r.yp(i)
                            DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                            MSE_RTline_FX_MEQ += DEN

                            Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                            Dim ElCG As Double = r.yp(i - 1) - PosXCG

                            SDR_EQ = (ElCG - zROT) * DEN
                            TResult1 += SDR_EQ
                        Next

                    Else
                        'adjust ib
                        If yb > r.yp(ib) Then

                            r.EQx(ib, MyN) = Find_VALinBetweenX(yb, r.yp(ib), r.EQx(ib, MyN), r.yp(ib - 1), r.EQx(ib - 1, MyN))
                            r.yp(ib) = yb

                            For i = i0 + 1 To ib
                                DEL = r.yp(i - 1) - r.yp(i)
                                DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                                MSE_RTline_FX_MEQ += DEN

                                Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                                Dim ElCG As Double = r.yp(i - 1) - PosXCG

                                SDR_EQ = (ElCG - zROT) * DEN
                                TResult1 += SDR_EQ

                            Next

                        Else
                            ' yb matches node ib's elevation, so nothing is moved.
                            For i = i0 + 1 To ib
                                DEL = r.yp(i - 1) - r.yp(i)
                                DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                                MSE_RTline_FX_MEQ += DEN

                                Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                                Dim ElCG As Double = r.yp(i - 1) - PosXCG

                                SDR_EQ = (ElCG - zROT) * DEN
                                TResult1 += SDR_EQ
                            Next
                        End If
                    End If

            End Select

            ' TResult1 starts at the default 0, so MDR_EQ is 0 when no strip lies between i0 and
            ' ib.
            MDR_EQ = TResult1
        End Function

        ''' <summary>
        ''' Works like MSE_RTline_FX_MEQ, but both limits are elevations: the line is cut at yT and
        ''' at yb before the strips are summed.
        ''' </summary>
        Public Shared Function MSE_RTline_FX_MEQ_Exact(ByVal r As MOD_RT_WALL.RT_Line, ByRef MyN As Integer, ByRef yT As Double, ByRef yb As Double, ByRef MDR_EQ As Double, ByRef zROT As Double) As Double
            'This calculates integral of FX from yT to yb.
            'This version takes the horizonal resultant and the moment about (x=0,y=zROT) of this resultant.  Resultant moment is positive counter clockwise
            MDR_EQ = 0.0
            MSE_RTline_FX_MEQ_Exact = 0.0
            Dim i As Integer, DEL As Double, TResult1 As Double, DEN As Double, SDR_EQ As Double

            Dim i_T As Integer = Find_iAtEL(r.yp, yT)
            Dim ib As Integer = Find_iAtEL(r.yp, yb)
            Dim im As Integer = r.xp.GetUpperBound(0)
            If yb < r.yp(im) Then ib = im
            ' A yT at or above the top node starts the sum at node 0.
            If yT >= r.yp(0) Then i_T = 0
            If yb >= r.yp(0) Then ib = 0

            ' When the range spans the whole line, no node is moved.
            If ib = im And i_T = 0 Then

                'No adjustement of yj of r
                For i = i_T + 1 To ib
                    DEL = r.yp(i - 1) - r.yp(i)
                    DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                    MSE_RTline_FX_MEQ_Exact += DEN

                    Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                    Dim ElCG As Double = r.yp(i - 1) - PosXCG

                    SDR_EQ = (ElCG - zROT) * DEN
                    TResult1 += SDR_EQ
                Next

            Else

                'adjust i_T
                If yT < r.yp(i_T) Then
                    r.EQx(i_T, MyN) = Find_VALinBetweenX(yT, r.yp(i_T + 1), r.EQx(i_T + 1, MyN), r.yp(i_T), r.EQx(i_T, MyN))
                    r.yp(i_T) = yT

                ElseIf yT > r.yp(i_T) AndAlso i_T > 0 Then

                    r.EQx(i_T - 1, MyN) = Find_VALinBetweenX(yT, r.yp(i_T), r.EQx(i_T, MyN), r.yp(i_T - 1), r.EQx(i_T - 1, MyN))
                    r.yp(i_T - 1) = yT
                    i_T = i_T - 1
                End If

                'adjust ib
                If yb < r.yp(ib) AndAlso ib < im Then
                    r.EQx(ib + 1, MyN) = Find_VALinBetweenX(yb, r.yp(ib + 1), r.EQx(ib + 1, MyN), r.yp(ib), r.EQx(ib, MyN))
                    r.yp(ib + 1) = yb

                    For i = i_T + 1 To ib + 1
                        DEL = r.yp(i - 1) - r.yp(i)
                        DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                        MSE_RTline_FX_MEQ_Exact += DEN

                        Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                        Dim ElCG As Double = r.yp(i - 1) - PosXCG

                        SDR_EQ = (ElCG - zROT) * DEN
                        TResult1 += SDR_EQ

                    Next

                ElseIf yb > r.yp(ib) Then
                    r.EQx(ib, MyN) = Find_VALinBetweenX(yb, r.yp(ib), r.EQx(ib, MyN), r.yp(ib - 1), r.EQx(ib - 1, MyN))
                    r.yp(ib) = yb
                    For i = i_T + 1 To ib
                        DEL = r.yp(i - 1) - r.yp(i)
                        DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                        MSE_RTline_FX_MEQ_Exact += DEN

                        Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                        Dim ElCG As Double = r.yp(i - 1) - PosXCG

                        SDR_EQ = (ElCG - zROT) * DEN
                        TResult1 += SDR_EQ
                    Next

                Else
                    For i = i_T + 1 To ib
                        DEL = r.yp(i - 1) - r.yp(i)
                        DEN = 0.5 * (r.EQx(i - 1, MyN) + r.EQx(i, MyN)) * Abs(DEL)
                        MSE_RTline_FX_MEQ_Exact += DEN

                        Dim PosXCG As Double = TrapezoidRight_Center(DEL, r.EQx(i - 1, MyN), r.EQx(i, MyN))
                        Dim ElCG As Double = r.yp(i - 1) - PosXCG

                        SDR_EQ = (ElCG - zROT) * DEN
                        TResult1 += SDR_EQ
                    Next
                End If

            End If

            ' The moment about zROT is handed back through MDR_EQ, while the force is the return
            ' value.
            MDR_EQ = TResult1
        End Function

        ''' <summary>
        ''' Performs the same trapezoid force and moment integration from node i0 to yb as
        ''' MSE_RTline_FX_MEQ, but reads column MyN of val instead of r.EQx. When yb falls between
        ''' nodes, the cut node's entry in val and its elevation in r.yp are overwritten.
        ''' </summary>
        Public Shared Function MSE_RTline_FX_MOM_FromValues(ByVal r As MOD_RT_WALL.RT_Line, ByRef MyN As Integer, ByRef i0 As Integer, ByRef yb As Double, ByRef MDR_EQ As Double, ByRef zROT As Double, ByRef val As Double(,)) As Double
            Dim i As Integer, DEL As Double, TResult1 As Double, DEN As Double, SDR_EQ As Double
            'This calculates integral of FX from Ry to EB.
            'This version takes the horizonal resultant and the moment about (x=0,y=zROT) of this resultant.
            '  Resultant moment is positive counter clockwise
            'Part 1:
            MDR_EQ = 0.0
            MSE_RTline_FX_MOM_FromValues = 0.0

            Dim ib As Integer = Find_iAtEL(r.yp, yb)
            Dim im As Integer = r.xp.GetUpperBound(0)
            If yb < r.yp(im) Then
                ib = im
            End If

            Select Case ib

                Case Is = im
                    'No adjustement of yj of r
                    For i = i0 + 1 To ib
                        DEL = r.yp(i - 1) - r.yp(i)
                        DEN = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(DEL)
                        MSE_RTline_FX_MOM_FromValues += DEN

                        Dim PosXCG As Double = TrapezoidRight_Center(DEL, val(i - 1, MyN), val(i, MyN))
                        Dim ElCG As Double = r.yp(i - 1) - PosXCG

                        SDR_EQ = (ElCG - zROT) * DEN
                        TResult1 += SDR_EQ
                    Next
                Case Else
                    If yb < r.yp(ib) Then
                        ' val uses the same node indexing as r, so its first dimension has to
                        ' reach index ib+1 for this cut.
                        val(ib + 1, MyN) = Find_VALinBetweenX(yb, r.yp(ib + 1), val(ib + 1, MyN), r.yp(ib), val(ib, MyN))
                        r.yp(ib + 1) = yb
                        For i = i0 + 1 To ib + 1
                            DEL = r.yp(i - 1) - r.yp(i)
                            DEN = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(DEL)
                            MSE_RTline_FX_MOM_FromValues += DEN

                            Dim PosXCG As Double = TrapezoidRight_Center(DEL, val(i - 1, MyN), val(i, MyN))
                            Dim ElCG As Double = r.yp(i - 1) - PosXCG

                            SDR_EQ = (ElCG - zROT) * DEN
                            TResult1 += SDR_EQ
                        Next
                    Else
                        'adjust ib
                        If yb > r.yp(ib) Then

                            val(ib, MyN) = Find_VALinBetweenX(yb, r.yp(ib), val(ib, MyN), r.yp(ib - 1), val(ib - 1, MyN))
                            r.yp(ib) = yb
                            For i = i0 + 1 To ib
                                DEL = r.yp(i - 1) - r.yp(i)
                                DEN = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(DEL)
                                MSE_RTline_FX_MOM_FromValues += DEN

                                Dim PosXCG As Double = TrapezoidRight_Center(DEL, val(i - 1, MyN), val(i, MyN))
                                Dim ElCG As Double = r.yp(i - 1) - PosXCG

                                SDR_EQ = (ElCG - zROT) * DEN
                                TResult1 += SDR_EQ

                            Next

                        Else
                            For i = i0 + 1 To ib
                                DEL = r.yp(i - 1) - r.yp(i)
                                DEN = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(DEL)
                                MSE_RTline_FX_MOM_FromValues += DEN

                                Dim PosXCG As Double = TrapezoidRight_Center(DEL, val(i - 1, MyN), val(i, MyN))
                                Dim ElCG As Double = r.yp(i - 1) - PosXCG

                                SDR_EQ = (ElCG - zROT) * DEN
                                TResult1 += SDR_EQ
                            Next
                        End If
                    End If

            End Select

            ' MDR_EQ receives the moment summed about zROT, and the function value is the force.
            MDR_EQ = TResult1
        End Function


    End Class


End Module
End Namespace
