' Designs a waler beam for one construction stage and provides closed-form beam helpers over the
' same waler point positions MyWaler.l. The main routine builds a continuous beam finite-element
' model with a pin at each support and, optionally, corner pins near the waler ends. It applies
' the stage's trapezoidal and point loads, solves the model, writes shear, moment and deflection
' back into MyWaler.RES(MyN) at every waler point, and hands the support reactions to struts and
' anchors. The other functions compute load moments about a point, fixed-end moments of a span,
' running shear and moment sums, end-moment corrections, and the point indices where a waler
' extension starts and ends. All of them index MyWaler.l, so every load and result array must
' share its bounds.
Imports System.Math
Imports WindowsApplication1.MOD_DRAW3D
Imports WindowsApplication1.FEM_CLASSES
Imports TopoMarkMapProjections
Imports GeometryLibNet.GeometryLib.Geometry3
Imports DeepExCloud.MOD_DeepCalculator
Imports GMap.NET.MapProviders
Imports Networker.LayerMgt


Namespace DEEPEX2014
Partial Module MOD_Wales3D


    Partial Public Class WaleSegment
        ''' <summary>
        ''' Runs in this order: fixity sets, then node positions, then nodes and elements, then
        ''' loads, then solve, then results. Supports are placed at the fixity positions, with a
        ''' mid-span node between each pair. Results are read back at each waler point and stored in
        ''' MyWaler.RES(MyN). Reactions are then adjusted to horizontal and passed to struts and
        ''' anchors. If the solve fails, only a message box is shown and RES(MyN) keeps its earlier
        ''' shear and moment values.
        ''' </summary>
        Private Sub FEM_SolutionNewTest(ByVal MyN As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyIndex As Integer, _
                                   ByRef p3 As Project3D_Deep, ByRef OptConsiderWalerExt As Boolean, ByRef WalerExtStartIndex As Integer, ByRef WalerExtEndIndex As Integer, ByRef LoffsetNode0 As Double, Istart1 As Integer, Iend2 As Integer)
            'DESIGN WALE BEAM: pin supports at each horizontal support along the waler
            Dim WalerFixitySet As New List(Of WalerFixityHelper)
            Dim b As Integer = -1
            Dim NumSupports, i, InsertIndex, NumSectionsAdded, mystiffchangeindex As Integer
            Dim j As Integer
            Dim mya As FEManalysis
            Dim Converged As Boolean
            Dim WMid 'distributed load at an intermediate support

            If OptRecordXML Then
                MyXML.Add_SimpleText(" ")
                MyXML.Add_SimpleText("Perform wale beam analysis for stage: " & MyN)
                MyXML.Add_SimpleText("Pin reactions assumed at each horizontal support along waler beam.")
            End If

            '#0 MAKE LIST OF FIXITIES, FIXITY SETS
            WalerFixitySet = Me.SetWalerBeamFixitySets(MyN, MyIndex, p3, OptConsiderWalerExt, WalerExtStartIndex, WalerExtEndIndex, LoffsetNode0, Istart1, Iend2)
            NumSectionsAdded = 0
            ' The result loop further down walks DR's bounds but reads MyWaler.l, so l and x are
            ' expected to have the same upper bound.
            mystiffchangeindex = Me.MyWaler.x.GetUpperBound(0)
            Dim SX(mystiffchangeindex) As Double
            Dim SXI(mystiffchangeindex) As Double
            Dim Wi(mystiffchangeindex) As Double
            Dim Wj(mystiffchangeindex) As Double
            Dim Ri(mystiffchangeindex) As Double 'reaction at support located at point i
            Dim Rj(mystiffchangeindex) As Double 'reaction at support located at point j
            Dim DR(mystiffchangeindex) As Double
            Dim Rli(mystiffchangeindex) As Double
            Dim Rlj(mystiffchangeindex) As Double
            Dim moment(mystiffchangeindex) As Double
            For i = 0 To mystiffchangeindex
                Wi(i) = Me.MyWaler.RES(MyN).wi(i)
                Wj(i) = Me.MyWaler.RES(MyN).wj(i)
            Next
            NumSectionsAdded = 1

            'INITIALIZE LIST
            Dim LsSN As New List(Of Double) 'support positions
            Dim LsSS As New List(Of Double) 'support positions and mid points of spans
            Dim IsSupportSN As New List(Of Boolean)
            Dim IsLinDirSN As New List(Of Boolean)
            Dim IsSupportSS As New List(Of Boolean)
            Dim IsLinDirSS As New List(Of Boolean)

            ' Needs at least one fixity item, because b = Count - 1 is used as an index. The first
            ' support is always at 0, not at item 0's LS3. Items 1 to Count-2 give the inner
            ' supports and the last item gives the far end.
            LsSN.Add(0)
            IsSupportSN.Add(True)
            IsLinDirSN.Add(False)
            For i = 1 To WalerFixitySet.Count - 2
                LsSN.Add(WalerFixitySet.Item(i).LS3)
                IsSupportSN.Add(True)
                IsLinDirSN.Add(False)
            Next
            b = WalerFixitySet.Count - 1
            LsSN.Add(WalerFixitySet.Item(b).LS3)
            IsSupportSN.Add(True)
            IsLinDirSN.Add(False)

            ' Interleaves a free node at each span midpoint. Example: supports 0, 4, 10 give LsSS
            ' 0, 2, 4, 7, 10, with support flags True, False, True, False, True.
            For i = 1 To LsSN.Count - 1
                LsSS.Add(LsSN(i - 1))
                IsSupportSS.Add(IsSupportSN(i - 1))
                IsLinDirSS.Add(IsLinDirSN(i - 1))
                LsSS.Add((LsSN(i - 1) + LsSN(i)) / 2)
                IsSupportSS.Add(False)
                IsLinDirSS.Add(False)
            Next
            LsSS.Add(LsSN(LsSN.Count - 1))
            IsSupportSS.Add(IsSupportSN(LsSN.Count - 1))
            IsLinDirSS.Add(IsLinDirSN(LsSN.Count - 1))

            'CORNER PIN AT START OF WALER
            Dim StartWaleSeg As WaleSegment
            Dim StartPinDist As Double
            ' A start corner pin replaces the support at 0 with a pinned node at StartPinDist,
            ' inserted at index 1, and node 0 becomes a free end. LsSS stays in increasing order
            ' only if StartPinDist is below the next entry. Example: 0, 2, 4 with a 0.3 pin
            ' becomes 0, 0.3, 2, 4.
            If StartFixPointType > 0 And StartWalerIndex >= 0 Then
                StartWaleSeg = p3.WaleSegments(StartWalerIndex)
                StartPinDist = StartWaleSeg.ReturnCornerPointPinDistanceFromStart(StartFixPointType, p3)
                LsSS.Insert(1, StartPinDist)
                IsSupportSS(0) = False
                IsLinDirSS(0) = False
                IsSupportSS.Insert(1, True)
                IsLinDirSS.Insert(1, False)
            End If

            'CORNER PIN AT END OF WALER
            Dim EndWaleSeg As WaleSegment
            Dim EndPinDist As Double
            ' Mirrors the start case. The pin is inserted just before the last entry, and the last
            ' node, the waler end, loses its support flag. The second InsertIndex, taken after the
            ' insert, points at that end node again.
            If EndFixPointType > 0 And EndWalerIndex >= 0 Then
                EndWaleSeg = p3.WaleSegments(EndWalerIndex)
                EndPinDist = EndWaleSeg.ReturnCornerPointPinDistanceEndFromStart(EndFixPointType, Me, p3, OptConsiderWalerExt)
                InsertIndex = LsSS.Count - 1
                LsSS.Insert(InsertIndex, EndPinDist)
                IsSupportSS.Insert(InsertIndex, True)
                IsLinDirSS.Insert(InsertIndex, False)
                InsertIndex = LsSS.Count - 1
                IsSupportSS(InsertIndex) = False
                IsLinDirSS(InsertIndex) = False
            End If

            'create model
            mya = New FEManalysis
            ' FE node numbers are 1-based, so list index i-1 maps to node i. FixNode restrains the
            ' first two degrees of freedom and leaves the third free, which gives pins at support
            ' nodes.
            For i = 1 To LsSS.Count
                mya.AddNewNode(LsSS(i - 1), 0, i)
                If IsSupportSS(i - 1) Then mya.FixNode(i, True, True, False)
            Next

            '(5)CREATE ELEMENTS
            For i = 1 To LsSS.Count - 1
                If IsLinDirSS(i - 1) Then
                    mya.AddNewElements(i, i, i + 1, 1, Return_E(p3), Return_I(p3), True, False, False)
                Else
                    mya.AddNewElements(i, i, i + 1, 1, Return_E(p3), Return_I(p3), False, False, False)
                End If
            Next

            'pass distributed loads to elements
            For i = 0 To Me.MyWaler.l.GetUpperBound(0) - 1
                For j = 1 To LsSS.Count - 1
                    If Math.Round(MyWaler.l(i), 5) >= Math.Round(LsSS(j - 1), 5) And Math.Round(MyWaler.l(i + 1), 5) <= Math.Round(LsSS(j), 5) Then
                        mya.elementlist(j - 1).inputDistributedLoad(MyWaler.l(i) - LsSS(j - 1), MyWaler.l(i + 1) - LsSS(j - 1), -MyWaler.RES(MyN).wi(i), -MyWaler.RES(MyN).wj(i + 1))
                        Exit For
                    End If
                    If Math.Round(MyWaler.l(i), 5) >= Math.Round(LsSS(j - 1), 5) And Math.Round(MyWaler.l(i), 5) < Math.Round(LsSS(j), 5) And Math.Round(MyWaler.l(i + 1), 5) > Math.Round(LsSS(j), 5) Then
                        'load segment crosses a node: split it
                        WMid = MyWaler.RES(MyN).wi(i) + (MyWaler.RES(MyN).wj(i + 1) - MyWaler.RES(MyN).wi(i)) * (LsSS(j) - MyWaler.l(i)) / (MyWaler.l(i + 1) - MyWaler.l(i))
                        ' A segment that starts in element j-1 but ends past node LsSS(j) is split
                        ' at that node, using the linearly interpolated WMid. Example: l = 2 to 4,
                        ' node at 3, wi = 10, wj = 20 gives WMid = 15, so 10 to 15 goes on element
                        ' j-1 and 15 to 20 goes on element j. Only one node crossing is split per
                        ' segment.
                        mya.elementlist(j - 1).inputDistributedLoad(MyWaler.l(i) - LsSS(j - 1), LsSS(j) - LsSS(j - 1), -MyWaler.RES(MyN).wi(i), -WMid)
                        ' If element j does not exist, or the call throws, the exception is
                        ' swallowed and the second part of the load is not applied.
                        Try
                            mya.elementlist(j).inputDistributedLoad(0, MyWaler.l(i + 1) - LsSS(j), -WMid, -MyWaler.RES(MyN).wj(i + 1))
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            Next

            'Add point loads
            For i = 0 To Me.MyWaler.l.GetUpperBound(0)
                For j = 1 To LsSS.Count - 1
                    If MyWaler.l(i) >= LsSS(j - 1) And MyWaler.l(i) <= LsSS(j) Then
                        If MyWaler.RES(MyN).QL(i) <> 0 Then
                            mya.elementlist(j - 1).inputPointLoad(MyWaler.l(i) - LsSS(j - 1), -MyWaler.RES(MyN).QL(i))
                        End If
                        Exit For
                    End If
                Next
            Next

            'SOLVE WALE BEAM
            Converged = CBool(mya.solve())
            ' CBool(mya.solve()) decides between reading results and showing the error message.
            If Converged Then
                Dim ConvDX As Single = CSng(p3.GeneralInfo.ConvDX)
                Dim NQMi(,) As Single
                Dim NQM(,) As Single
                Dim NQMStart(,) As Single
                Dim NQMEnd(,) As Single

                ' For each waler point, the element containing it supplies values. Strictly inside
                ' an element, I-side and J-side shear come from GetNQMi and GetNQM, both moments
                ' come from NQMi row 3, and deflection GetU is divided by ConvDX. Rows 2 and 3 of
                ' the NQM matrices are stored as shear and moment.
                For i = 0 To DR.GetUpperBound(0)
                    For j = 1 To LsSS.Count - 1
                        If MyWaler.l(i) > LsSS(j - 1) And MyWaler.l(i) < LsSS(j) Then
                            NQMi = CType(mya.elementlist(j - 1).GetNQMi(MyWaler.l(i) - LsSS(j - 1)), Single(,))
                            MyWaler.RES(MyN).VI(i) = NQMi(2, 1)
                            NQM = CType(mya.elementlist(j - 1).GetNQM(MyWaler.l(i) - LsSS(j - 1)), Single(,))
                            MyWaler.RES(MyN).VJ(i) = NQM(2, 1)
                            MyWaler.RES(MyN).MI(i) = NQMi(3, 1)
                            MyWaler.RES(MyN).MJ(i) = NQMi(3, 1)
                            MyWaler.RES(MyN).DYI(i) = mya.elementlist(j - 1).GetU(MyWaler.l(i) - LsSS(j - 1)) / ConvDX
                            MyWaler.RES(MyN).DYJ(i) = MyWaler.RES(MyN).DYI(i)
                        Else
                            ' Exactly on an element's start node, the J-side values are sampled
                            ' 0.0001 into that element, which is just right of the node. These
                            ' comparisons are exact, without the rounding used when loading.
                            If MyWaler.l(i) = LsSS(j - 1) Then
                                NQMStart = CType(mya.elementlist(j - 1).GetNQM(0.0001), Single(,))
                                MyWaler.RES(MyN).VJ(i) = NQMStart(2, 1)
                                MyWaler.RES(MyN).MJ(i) = NQMStart(3, 1)
                                MyWaler.RES(MyN).DYJ(i) = mya.elementlist(j - 1).GetU(0.0001) / ConvDX
                            End If
                            ' Exactly on an element's end node, the I-side values are sampled at
                            ' 0.9999 of the element length, which is just left of the node.
                            ' Together with the start case, a point on an inner node gets left and
                            ' right values from the two adjacent elements.
                            If MyWaler.l(i) = LsSS(j) Then
                                NQMEnd = CType(mya.elementlist(j - 1).GetNQM(0.9999 * (MyWaler.l(i) - LsSS(j - 1))), Single(,))
                                MyWaler.RES(MyN).VI(i) = NQMEnd(2, 1)
                                MyWaler.RES(MyN).MI(i) = NQMEnd(3, 1)
                                MyWaler.RES(MyN).DYI(i) = mya.elementlist(j - 1).GetU(MyWaler.l(i) - LsSS(j - 1)) / ConvDX
                            End If
                        End If
                    Next
                Next

                'REACTIONS AT SUPPORTS
                NumSupports = WalerFixitySet.Count - 1
                ' One reaction per fixity item. Reactions(i) is read from row 2*i+2 of the
                ' reaction matrix, a stride of two rows per entry. The values are then adjusted to
                ' horizontal and distributed by PassLoadToSupportsNew.
                Dim Reactions(NumSupports) As Double
                Dim ReactionMatrix(,) As Single
                ReactionMatrix = CType(mya.ReturnReactions(), Single(,))
                For i = 0 To NumSupports
                    Reactions(i) = ReactionMatrix(2 * i + 2, 1)
                Next
                AdjustReactionsToHorizontal(Reactions, p3.DesignSections, p3.WallPerimeters, p3.WaleSections)
                PassLoadToSupportsNew(MyN, WalerFixitySet, p3.Struts3D, Reactions, p3.Anchors3D, p3, False)
            Else
                MsgBox("Frame analysis not converged: the system is statically underdetermined.", MsgBoxStyle.Critical)
            End If
        End Sub
        ''' <summary>
        ''' Uses the StartWalerIndex field of the instance it is called on to find the adjoining
        ''' waler and its plan width. The pin sits at half the width for type 1 or the full width
        ''' for type 2, measured from the start. Example: width 0.6 gives 0.3 or 0.6. Any other type
        ''' returns 0.
        ''' </summary>
        Private Function ReturnCornerPointPinDistanceFromStart(ByRef MyStartFixPointType As Integer, ByRef P3 As Project3D_Deep) As Double
            'returns distance to pin/hinge from the start of this waler segment
            Dim MyWalerIndex As Integer 'STARTING index of current base waler segment
            Dim MyDistToPin As Double
            MyWalerIndex = P3.WaleSegments(StartWalerIndex).WL_Index
            Dim MyPlanWidth As Double = P3.WaleSegments(StartWalerIndex).Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, MyWalerIndex, P3, True)
            Select Case MyStartFixPointType
                Case 1 'half widht
                    MyDistToPin = MyPlanWidth / 2
                Case 2 'full width
                    MyDistToPin = MyPlanWidth
            End Select
            Return MyDistToPin
        End Function

        ''' <summary>
        ''' Uses the EndWalerIndex field of the instance it is called on for the width, and
        ''' BaseWaleSeg's length as the reference. The pin distance is the length minus half or the
        ''' full width. Example: length 10, width 0.6, type 1 gives 9.7. Other types return 0.
        ''' </summary>
        Public Function ReturnCornerPointPinDistanceEndFromStart(ByRef MyEndFixPointType As Integer, ByRef BaseWaleSeg As WaleSegment, ByRef P3 As Project3D_Deep, OptConsiderWalerExt As Boolean) As Double
            'returns distance to pin/hinge at the end of the base waler segment, measured from its start
            Dim MyWalerIndex As Integer 'STARTING index of current base waler segment
            Dim MyDistToPin As Double
            MyWalerIndex = P3.WaleSegments(EndWalerIndex).WL_Index
            Dim MyPlanWidth As Double = P3.WaleSegments(EndWalerIndex).Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, MyWalerIndex, P3, True)
            Dim mybasewaleseglength As Double = BaseWaleSeg.ReturnLength(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt)
            Select Case MyEndFixPointType
                Case 1 'half widht
                    MyDistToPin = mybasewaleseglength - MyPlanWidth / 2
                Case 2 'full width
                    MyDistToPin = mybasewaleseglength - MyPlanWidth
            End Select
            Return MyDistToPin

        End Function


        ''' <summary>
        ''' Starts from Mtop and adds the moment about point iSP of every load on segments i0 to
        ''' iSP-1, which lie to its left. nTrap, nFINISH and DR_Side do not affect the result.
        ''' </summary>
        Public Function Mtop_about_i(ByVal iSP As Integer, ByVal i0 As Integer, ByRef QL() As Double, ByRef wi() As Double, ByVal wj() As Double, ByVal Mtop As Double, DR_Side As Integer) As Double
            Dim i, nTrap As Integer
            Dim Ljk, xj, M1TR As Double '
            Dim nFINISH As Integer = -1
            nTrap = wi.GetUpperBound(0)
            Mtop_about_i = Mtop
            'sum all distributed loads acing from left to right
            For i = i0 To iSP - 1  'ALL TRAPEZOIDAL LOADS
                Ljk = MyWaler.l(iSP) - MyWaler.l(i)
                xj = MyWaler.l(i + 1) - MyWaler.l(i)
                ' Each trapezoid splits into a uniform part wj(i) over xj with lever Ljk - xj/2,
                ' and a triangle rising by wi(i+1) - wj(i) whose resultant acts at Ljk - 2xj/3.
                ' QL(i) sits at l(i) with lever Ljk. Example: xj = 2, w = 10 uniform, Ljk = 2
                ' gives 20.
                M1TR = xj * wj(i) * (Ljk - xj / 2) + 0.5 * (wi(i + 1) - wj(i)) * xj * (Ljk - 2 * xj / 3)
                Mtop_about_i = Mtop_about_i + M1TR
                Mtop_about_i = Mtop_about_i + QL(i) * Ljk
            Next

        End Function
        ''' <summary>
        ''' Sums loads on segments iSP to i0-1, to the right of iSP, starting from Mtop. It uses the
        ''' same trapezoid and point-load expressions as Mtop_about_i.
        ''' </summary>
        Public Function Mbot_about_i(ByVal iSP As Integer, ByVal i0 As Integer, ByRef QL() As Double, ByRef wi() As Double, ByVal wj() As Double, ByVal Mtop As Double, DR_Side As Integer) As Double
            Dim i, nTrap As Integer
            Dim Ljk, xl, M1TR As Double
            Dim nFINISH As Integer = -1
            nTrap = wi.GetUpperBound(0)
            Mbot_about_i = Mtop
            'sum all distributed loads acing from left to right
            For i = iSP To i0 - 1  'ALL TRAPEZOIDAL LOADS
                'calculate distributed
                Ljk = MyWaler.l(i + 1) - MyWaler.l(iSP)
                xl = MyWaler.l(i + 1) - MyWaler.l(i)
                ' Here Ljk is the distance from iSP to the far end l(i+1) of the segment, and both
                ' the trapezoid levers and QL(i) use it.
                M1TR = xl * wj(i) * (Ljk - xl / 2) + 0.5 * (wi(i + 1) - wj(i)) * xl * (Ljk - 2 * xl / 3)
                Mbot_about_i = Mbot_about_i + M1TR
                Mbot_about_i = Mbot_about_i + QL(i) * Ljk
            Next

        End Function
        ''' <summary>
        ''' Returns the fixed-end moment at l(nStart) of a span fixed at both ends, by integrating
        ''' the kernel x(L-x)²/L² against the loads. Returns 0 when L is not positive. Example:
        ''' uniform w over the whole span gives -wL²/12.
        ''' </summary>
        Private Function FX_M1N(ByVal MyN As Integer, ByRef W1() As Double, ByRef W2() As Double, ByRef QL() As Double, ByVal nStart As Integer, ByVal nFinish As Integer) As Double
            Dim i As Double
            Dim dx, a, b, C, D, Aa, Bb, Ba, Ab, xx, n As Double 'dm/dx
            Dim SumM1, SumM2 As Double
            '#1 CALCULT MOMENT
            SumM1 = 0.0#
            SumM2 = 0.0#
            Dim L As Double
            L = MyWaler.l(nFinish) - MyWaler.l(nStart)
            If L > 0 Then
                For i = nStart + 1 To nFinish
                    a = MyWaler.l(i - 1) - MyWaler.l(nStart)
                    b = MyWaler.l(i) - MyWaler.l(nStart)
                    xx = (b - a)
                    If (xx) > 0 Then
                        n = (W2(i - 1))
                        ' Bb and Aa are the antiderivative x²/2 - 2x³/(3L) + x⁴/(4L²) of x(1-x/L)²
                        ' at b and a. The uniform part W2(i-1) times their difference is
                        ' subtracted.
                        Bb = b * b / 2 - 2 * b * b * b / (3 * L) + b * b * b * b / (4 * L * L)
                        Aa = a ^ 2 / 2 - 2 * a ^ 3 / (3 * L) + a ^ 4 / (4 * L * L)
                        SumM1 = SumM1 - n * (Bb - Aa)

                        ' The linearly varying part has slope dx from W2(i-1) to W1(i). Its load
                        ' dx*(x-a) needs the integral of x²(1-x/L)² minus a times the integral of
                        ' x(1-x/L)², which are the Bb/Aa and Ba/Ab pairs. Zero-length segments are
                        ' skipped.
                        dx = (W1(i) - W2(i - 1)) / (xx)
                        Bb = b ^ 3 / 3 - 2 * b ^ 4 / (4 * L) + b ^ 5 / (5 * L * L)
                        Aa = a ^ 3 / 3 - 2 * a ^ 4 / (4 * L) + a ^ 5 / (5 * L * L)
                        Ba = a * (b ^ 2 / 2 - 2 * b ^ 3 / (3 * L) + b ^ 4 / (4 * L * L))
                        Ab = a * (a ^ 2 / 2 - 2 * a ^ 3 / (3 * L) + a ^ 4 / (4 * L * L))
                        SumM2 = SumM2 - (dx * Bb - dx * Aa - (dx * Ba - dx * Ab))
                    End If
                    C = b / L
                    D = (L - b) / L

                    ' Point load at b: P*b*(L-b)²/L². The load at nFinish has D = 0 and adds
                    ' nothing. The loop variable is a Double used as an index.
                    Bb = QL(i) * C * D * D * L
                    SumM1 = SumM1 - Bb
                Next
            End If

            Return SumM1 + SumM2
        End Function


        ''' <summary>
        ''' Far-end counterpart of FX_M1N, using the kernel x²(L-x)/L². A uniform load over the
        ''' whole span returns +wL²/12, the opposite sign of FX_M1N. Returns 0 when L is not
        ''' positive.
        ''' </summary>
        Private Function FX_M2N(ByVal MyN As Integer, ByRef W1() As Double, ByRef W2() As Double, ByRef QL() As Double, ByVal nStart As Integer, ByVal nFinish As Integer) As Double
            Dim i As Double
            Dim dx, a, b, C, D, E, xx As Double 'dm/dx
            Dim SumM1, SumM2, L, n As Double
            '#1 CALCULT MOMENT
            SumM1 = 0.0#
            SumM2 = 0.0#
            L = MyWaler.l(nFinish) - MyWaler.l(nStart)
            If L > 0 Then
                For i = nStart + 1 To nFinish
                    a = MyWaler.l(i - 1) - MyWaler.l(nStart)
                    b = MyWaler.l(i) - MyWaler.l(nStart)
                    xx = b - a
                    If xx > 0 Then
                        E = W2(i - 1)
                        ' n and FX_M1NA evaluate (L*x³/3 - x⁴/4)/L² at b and a for the uniform
                        ' part E = W2(i-1).
                        n = E * (L * b ^ 3 / 3 - b ^ 4 / 4) / (L * L)
                        Dim FX_M1NA As Double = E * (L * a ^ 3 / 3 - a ^ 4 / 4) / (L * L)
                        SumM1 = SumM1 - (n - FX_M1NA)
                        dx = (W1(i) - W2(i - 1)) / xx
                        ' This is the antiderivative of dx*(x-a)*x²(L-x)/L², which is (-x⁵/5 +
                        ' (L+a)x⁴/4 - aLx³/3)/L², taken between a and b.
                        n = dx / (L * L) * (-b ^ 5 / 5 + (L + a) * b ^ 4 / 4 - a * L * b ^ 3 / 3)
                        Dim FX_M2NA As Double = dx / (L * L) * (-a ^ 5 / 5 + (L + a) * a ^ 4 / 4 - a * L * a ^ 3 / 3)
                        SumM2 = SumM2 + (n - FX_M2NA)
                    End If
                    C = b / L
                    D = (L - b) / L
                    ' Point load at b gives P*b²*(L-b)/L², which is zero at the span start.
                    n = QL(i) * C * C * D * L
                    SumM1 = SumM1 - n
                Next
            End If

            ' SumM1 collected the uniform and point parts with a negative sign and SumM2 the
            ' linear parts with a positive one, so the result flips SumM1 and adds SumM2.
            Return -SumM1 + SumM2
        End Function
        ''' <summary>
        ''' Far-end fixed-end moment over segments nStart to nFinish-1. The load runs from wj(i) to
        ''' wi(i+1), and point loads are taken at indices nStart+1 to nFinish. A uniform load over
        ''' the span gives +wL²/12. L must be nonzero.
        ''' </summary>
        Private Function FX_M2(ByVal MyN As Integer, ByVal wi() As Double, ByVal wj() As Double, ByVal QL() As Double, ByVal nStart As Integer, ByVal nFinish As Integer) As Double
            'add here trapizdal load
            Dim i As Integer
            Dim FX_M1 As Double
            '#1 CALCULT MOMENT
            Dim pSHI, xI, xj, L As Double
            Dim yi, yj As Double
            Dim p2, p3, p4, pA As Double
            FX_M1 = 0.0#
            L = MyWaler.l(nFinish) - MyWaler.l(nStart)
            For i = nStart To nFinish - 1
                xI = MyWaler.l(i) - MyWaler.l(nStart)
                xj = MyWaler.l(i + 1) - MyWaler.l(nStart)
                yi = wj(i)
                yj = wi(i + 1)
                Try
                    If xj = xI Then
                        pA = 0
                    Else
                        ' The load is yi + pSHI*(x - xI). Expanding its product with x²(L-x) gives
                        ' the x⁴, x³ and x² coefficients, and p4, p3 and p2 are their integrated
                        ' forms. Zero-length segments and any thrown exception contribute 0.
                        pSHI = (yj - yi) / (xj - xI)
                        p4 = -pSHI / 5
                        p3 = (L * pSHI + pSHI * xI - yi) / 4
                        p2 = (yi * L - L * pSHI * xI) / 3
                        pA = p4 * (xj ^ 5 - xI ^ 5) + p3 * (xj ^ 4 - xI ^ 4) + p2 * (xj ^ 3 - xI ^ 3)
                        pA = pA / (L) ^ 2
                    End If
                Catch ex As Exception
                    pA = 0
                End Try
                FX_M1 = FX_M1 + pA
            Next

            Dim DXT As Double = 0
            FX_M2 = 0.0#
            'this is actually the point load at element index i+1 not i
            For i = nStart To nFinish - 1
                xj = MyWaler.l(i + 1) - MyWaler.l(nStart)
                DXT = L - xj
                ' Point load QL(i+1) at xj gives P*(L-xj)*xj²/L².
                FX_M2 = FX_M2 + (QL(i + 1) * DXT * xj * xj / L ^ 2)
            Next
            FX_M1 = FX_M1 + FX_M2

            Return FX_M1
        End Function
        ''' <summary>
        ''' Near-end fixed-end moment counterpart of FX_M2. Positions are mirrored to distances from
        ''' the far end, trapezoids are evaluated by FX_M_TRAPEZOID_RIGHT, and the total is negated.
        ''' </summary>
        Private Function FX_M1(ByVal MyN As Integer, ByVal wi() As Double, ByVal wj() As Double, ByVal QL() As Double, ByVal nStart As Integer, ByVal nFinish As Integer) As Double
            'add here trapizdal load
            Dim i As Integer
            Dim SumM As Double
            '#1 CALCULT MOMENT
            Dim xI, xj, L As Double
            Dim yi, yj As Double
            Dim p4, pA As Double
            SumM = 0.0#
            L = MyWaler.l(nFinish) - MyWaler.l(nStart)
            For i = nStart To nFinish - 1
                ' xI and xj are measured from l(nFinish) back toward the start, so xI > xj for
                ' increasing l.
                xI = L - (MyWaler.l(i) - MyWaler.l(nStart))
                xj = L - (MyWaler.l(i + 1) - MyWaler.l(nStart))
                yi = wj(i)
                yj = wi(i + 1)
                Try
                    If xj = xI Then
                        pA = 0
                    Else
                        p4 = 0
                        pA = FX_M_TRAPEZOID_RIGHT(yi, yj, xI, xj, p4, L)
                        ' DO NOT ADD ANY MOMENT CAUSED BY PERFECT ROTATIONAL FIXITY
                    End If
                Catch ex As Exception
                    pA = 0
                End Try
                SumM = SumM + pA
            Next

            Dim DXT As Double = 0
            Dim n2 As Double = 0.0#
            'this is actually the point load at element index i+1 not i
            For i = nStart To nFinish - 1
                xj = MyWaler.l(i + 1) - MyWaler.l(nStart)
                DXT = L - xj
                ' Point load QL(i+1) gives P*(L-xj)²*xj/L², the near-end kernel.
                n2 = n2 + (QL(i + 1) * DXT * DXT * xj / L ^ 2)
            Next
            SumM = SumM + n2

            Return -SumM

        End Function

        ''' <summary>
        ''' Same summation as Mtop_about_i, but positions come from the L1 argument and segment
        ''' lengths use the absolute difference. Segments i0 to iSP-1 are covered.
        ''' </summary>
        Private Function Mleft_about_i(ByVal iSP As Integer, ByVal i0 As Integer, ByRef QL() As Double, ByRef wi() As Double, ByVal wj() As Double, ByVal Mtop As Double, ByRef L1() As Double) As Double
            'find moment of all distributed and point loads to the left of point of interest
            Dim i, nTrap As Integer
            Dim Ljk, xj, M1T As Double '
            Dim nFINISH As Integer = -1
            nTrap = wi.GetUpperBound(0)
            Mleft_about_i = Mtop
            'sum all distributed loads acing from left to right
            For i = i0 To iSP - 1  'ALL TRAPEZOIDAL LOADS
                Ljk = L1(iSP) - L1(i)
                xj = Math.Abs(L1(i) - L1(i + 1))
                M1T = xj * wj(i) * (Ljk - xj / 2) + 0.5 * (wi(i + 1) - wj(i)) * xj * (Ljk - 2 * xj / 3)
                Mleft_about_i = Mleft_about_i + M1T
                Mleft_about_i = Mleft_about_i + QL(i) * Ljk
            Next

        End Function
        ''' <summary>
        ''' Covers segments iSP to i0-1. When L1 increases, the lever L1(iSP) - L1(i) is zero or
        ''' negative, so these loads add with the opposite sign to those on the left.
        ''' </summary>
        Private Function Mright_about_i(ByVal iSP As Integer, ByVal i0 As Integer, ByRef QL() As Double, ByRef wi() As Double, ByVal wj() As Double, ByVal Mtop As Double, ByRef L1() As Double) As Double
            'find moment of all distributed and point loads to the right of point of interest
            Dim i, nTrap As Integer
            Dim Ljk, xj, M1two As Double '
            Dim nFINISH As Integer = -1
            nTrap = wi.GetUpperBound(0)
            Mright_about_i = Mtop
            'sum all distributed loads acing from left to right
            For i = iSP To i0 - 1  'ALL TRAPEZOIDAL LOADS
                Ljk = L1(iSP) - L1(i)
                xj = Math.Abs(L1(i) - L1(i + 1))
                M1two = wj(i) * xj * (Ljk - xj / 2) + (wi(i + 1) - wj(i)) * xj / 2 * (Ljk - 2 * xj / 3)
                Mright_about_i = Mright_about_i + M1two
                Mright_about_i = Mright_about_i + QL(i) * Ljk
            Next

        End Function
        ''' <summary>
        ''' Walks along L and accumulates shear. Vi(i) is just left of point i and Vj(i) just right
        ''' of it. Returns the final Vj, which is zero when the loads and the point forces FX
        ''' balance. Example: points 0 and 2, w = 10, FX = -10 at both gives Vj(0) = -10, Vi(1) =
        ''' 10, Vj(1) = 0.
        ''' </summary>
        Private Function Place_Shear(ByVal MyN As Integer, ByRef Vi() As Double, ByRef Vj() As Double, ByRef wi() As Double, ByRef wj() As Double, ByRef QL() As Double, ByRef FX() As Double, ByRef L() As Double) As Double
            'vertical equilibrium to find Vj by incremental iterations
            Dim i, iP2 As Integer
            iP2 = L.GetUpperBound(0)
            Vi(0) = 0.0#
            Vj(0) = QL(0) + FX(0)
            For i = 1 To iP2
                ' Adds the trapezoid load between points i-1 and i, which is the average of
                ' wj(i-1) and wi(i) times the distance.
                Vi(i) = Vj(i - 1) + (wi(i) + wj(i - 1)) * (L(i) - L(i - 1)) / 2
                'add point load
                Vj(i) = Vi(i) + QL(i) + FX(i)
            Next
            Place_Shear = Vj(iP2)

        End Function
        ''' <summary>
        ''' Integrates the shear from Place_Shear. Vj must already be filled. The return type is
        ''' undeclared, so the last moment comes back as Object.
        ''' </summary>
        Private Function Place_Moment(ByVal MyN As Integer, ByRef M1() As Double, ByRef Vi() As Double, ByRef Vj() As Double, ByRef wi() As Double, ByRef wj() As Double, ByRef QL() As Double, ByRef L() As Double)
            ' incremental iterations
            Dim i, iP2 As Integer
            Dim ArmI As Double
            iP2 = L.GetUpperBound(0)
            M1(0) = 0.0#
            For i = 1 To iP2
                ArmI = L(i) - L(i - 1)
                ' Moment steps by the uniform part wj*a²/2, the triangle part Δw*a²/6 and the
                ' shear Vj(i-1)*a. With the Place_Shear example, M1(1) = -20 + 20 = 0.
                M1(i) = M1(i - 1) - 0.5 * wj(i - 1) * ArmI ^ 2 - (wi(i) - wj(i - 1)) * ArmI ^ 2 / 6 - Vj(i - 1) * ArmI
            Next

            ' All values are negated to flip the sign convention. The returned last value is taken
            ' after the flip.
            For i = 0 To iP2
                M1(i) = -M1(i)
            Next
            Place_Moment = M1(iP2)
        End Function
        ''' <summary>
        ''' Adjusts M1 between iST and iFN so that it ends at -FEMtop at iST and FEMbot at iFN. The
        ''' positions l(iST) and l(iFN) must differ.
        ''' </summary>
        Private Sub Recorrect_Fixed_FEM_M(ByRef M1() As Double, ByRef iST As Integer, ByRef iFN As Integer, ByRef FEMtop As Double, ByRef FEMbot As Double)
            Dim i As Integer

            ' First, a constant shift. Example: M1(iST) = 5 and FEMtop = 2 give DCM = -7, so
            ' M1(iST) becomes -2.
            Dim DCM As Double = -FEMtop - M1(iST)
            '1) ADDE CF CORRECTION DUE TO FIXEd BOUNDARIES FROM START TO IEND
            For i = iST To iFN
                M1(i) = M1(i) + DCM 'CORRECT FOR PIN
            Next
            '2) CORRECT END BASED ON END FIXITY
            Dim dc As Double = FEMbot - M1(iFN)

            ' Then a linear ramp, with weight 0 at iST and 1 at iFN, adds dc so the end hits
            ' FEMbot. Example: M1(iFN) = 3 and FEMbot = 4 give dc = 1, and a midpoint gets +0.5.
            For i = iFN To iST Step -1
                M1(i) = M1(i) + dc * (MyWaler.l(iST) - MyWaler.l(i)) / (MyWaler.l(iST) - MyWaler.l(iFN))
            Next
        End Sub
        ''' <summary>
        ''' Without the extension, Loffset is 0 and index 0 is returned. Otherwise Loffset is set
        ''' through ByRef to the plan distance between the extended and unextended start nodes.
        ''' </summary>
        Function PositionIndexStartPoint(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                         ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), Optional OptConsiderWalerExt As Boolean = True, Optional ByRef Loffset As Double = 0) As Integer
            Dim Loffset0A As Double
            If OptConsiderWalerExt = False Then
                Loffset = 0
                Return 0
            Else
                'Return the index corresponding to WalerExtStartIndex, with Loffset as its length
                'LENGTH OF WALER EXTENSION ___________x___
                Dim STEPN0, STEPN1 As List(Of NODE)
                'SET POSITION OF U OFFSET
                STEPN1 = GetStartEndNodes(NN, NV, WP, WLS, False)
                STEPN0 = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerExt)
                Loffset0A = Node_DistancePlan(STEPN0(0), STEPN1(0))
                Loffset = Loffset0A
                ' Find_iAtX maps the distance to a waler point index. Max keeps the result at 0 or
                ' above.
                Return System.Math.Max(Find_iAtX(Loffset), 0)
            End If
        End Function
        Function PositionIndexENDPoint(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                       ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), Optional OptConsiderWalerExt As Boolean = True) As Integer
            Dim Lx1A As Double
            If OptConsiderWalerExt = False Then
                ' Without the extension, the end is the last point of MyWaler.x.
                Return MyWaler.x.GetUpperBound(0)
            Else
                'Return the index corresponding to WalerExtEndIndex
                'LENGTH OF WALER EXTENSION ___________x___
                Dim STEPN0, STEPN1 As List(Of NODE)
                'SET POSITION OF U OFFSET
                STEPN1 = GetStartEndNodes(NN, NV, WP, WLS, False)
                STEPN0 = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerExt)
                ' The end distance is measured in plan from the extended start node to the
                ' unextended end node, so it is counted from the same origin as the extended
                ' waler's points.
                Lx1A = Node_DistancePlan(STEPN0(0), STEPN1(1))
                'iAtX
                Return System.Math.Max(Find_iAtX(Lx1A), 0)
            End If


        End Function
    End Class
    End Module
End Namespace
