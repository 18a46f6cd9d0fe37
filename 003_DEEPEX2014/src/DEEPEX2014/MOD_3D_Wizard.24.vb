' Places strut or support positions along walers and lays out support elevations for a temporary
' excavation section. AdjustForActualGroundElev and EvenOutSupportElevations edit the shared
' SUP_EL and SUP_ELEXC lists in place and keep the two lists index-aligned. WalerSupportPosList
' turns plan offsets into WalerSupportPos points and sets an angular window per waler. Its
' candidate search runs FindClosestAcceptablePosition, then GenerateListOfAcceptablePositions,
' then PositionCandinateIsAcceptable, which tests crossings against other walers and existing
' segments, prior assignment, and both ends' angle windows.
Option Strict Off
Option Explicit On
Imports GMap.NET
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Elegant.Ui

Imports DeepEx.Clipper2Lib
Imports DeepEx.dll.ModGenFunct
Imports DeepEx.UTM_Functions
Imports DeepEx.Linking.SO_Sections
Imports DeepEx

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard

    Partial Public Class SOEsectionTemporary


        ''' <summary>
        ''' Moves or inserts the first support so it fits the actual ground level. With
        ''' EL_GROUND=100 and D_STEP=1, a first support at or above 97.5 is pushed down to 97.5. If
        ''' instead it sits below ELsp1st but at or above ELcantSuggest - D_STEP, it is raised to
        ''' ELsp1st. Otherwise a new first level is inserted at ELsp1st, with its excavation at
        ''' ELcantSuggest.
        ''' </summary>
        Public Sub AdjustForActualGroundElev(ByRef ELcantSuggest As Double,
                                             ByRef ELsp1st As Double,
                                             ByRef D_STEP As Double,
                                             ByRef CANTEXC As Double)

            ' A suggested cantilever level within one step of ground leaves no room for a
            ' cantilever zone, so nothing is changed.
            If ELcantSuggest >= EL_GROUND - D_STEP Then
                Exit Sub
            End If
            If SUP_ELEXC(0) >= ELcantSuggest Then Exit Sub  ''''''''''the top of the first would be above the cantileverbond suggested by ELcantSuggest, meaning there would not be a cantilever bond zone

            If SUP_EL(0) >= EL_GROUND - (D_STEP * 2.5) Then
                If SUP_EL.Count = 1 Then ''''''''''push the first level down
                    SUP_EL(0) = EL_GROUND - (D_STEP * 2.5)
                    SUP_ELEXC(0) = SUP_EL(0) - D_STEP
                Else ''''''''''there are two or more supports 
                    ' Dropping the first support is only allowed when the second support already
                    ' lies at or above the depth a cantilever of CANTEXC can reach.
                    If (EL_GROUND - CANTEXC - D_STEP) <= SUP_EL(1) Then ''''then the second support can be converted to a cantilever indeed
                        SUP_EL.RemoveAt(0)
                        SUP_ELEXC.RemoveAt(0)
                        ' The new first level is the lower of the ground limit and one step above
                        ' the suggested cantilever level. Max then keeps the old second support if
                        ' it is already higher.
                        Dim temp As Double = Math.Min(EL_GROUND - (D_STEP * 2.5), (ELcantSuggest + D_STEP))
                        SUP_EL(0) = Math.Max(SUP_EL(0), temp)
                        SUP_ELEXC(0) = SUP_EL(0) - D_STEP
                    Else  ''''''''move the first support down to the allowed limit
                        SUP_EL(0) = EL_GROUND - (D_STEP * 2.5)
                        SUP_ELEXC(0) = SUP_EL(0) - D_STEP
                    End If
                End If
            Else  ''''''''''SUP_EL(0) < EL_GROUND - (D_STEP * 2.5)
                ' A first support at or above ELsp1st already satisfies the requirement, so the
                ' lists are left as they are.
                If SUP_EL(0) >= ELsp1st Then Exit Sub
                If (SUP_EL(0) <= ELsp1st) And (SUP_EL(0) >= ELcantSuggest - D_STEP) Then
                    SUP_EL(0) = ELsp1st
                    SUP_ELEXC(0) = ELsp1st - D_STEP
                Else
                    ' Both lists get an entry at index 0 so SUP_EL(i) and SUP_ELEXC(i) stay
                    ' paired.
                    SUP_EL.Insert(0, ELsp1st)
                    SUP_ELEXC.Insert(0, ELcantSuggest)
                End If
            End If


        End Sub

        ''' <summary>
        ''' Keeps the top support and spaces the rest evenly down to EL_EXC. Example: with
        ''' SUP_EL(0)=97.5, EL_EXC=85.5 and three supports, the spacing is 4.0, giving 97.5, 93.5
        ''' and 89.5. The last support ends one spacing above EL_EXC, not at it.
        ''' </summary>
        Public Sub EvenOutSupportElevations(ByRef D_STEP As Double)
            If SUP_EL Is Nothing Then Exit Sub
            ' With a single support there is no interval to redistribute.
            If SUP_EL.Count <= 1 Then Exit Sub

            Dim totaldepth As Double = SUP_EL(0) - Me.EL_EXC

            Dim depthPerSupGroup As Double = System.Math.Round(totaldepth / SUP_EL.Count, 2)

            For i = 1 To SUP_EL.Count - 1
                SUP_EL(i) = System.Math.Round(SUP_EL(i - 1) - depthPerSupGroup, 3)
                ' Each support's excavation level is kept one D_STEP below its new elevation.
                SUP_ELEXC(i) = SUP_EL(i) - D_STEP
            Next

        End Sub

    End Class  ''''''''''SOEsectionTemporary


    ''' <summary>
    ''' One candidate support point on a waler. MyIndex is its slot in the owning POS list, and
    ''' WalerPosListIndex and WalerIndex identify the owner.
    ''' </summary>
    Public Class WalerSupportPos

        Public WalerIndex As Integer
        Public WalerPosListIndex As Integer
        Public N As New NODE(False)
        Public Offset As Double
        Public MyIndex As Integer

        ''' <summary>
        ''' The shown code reads ConnectedPosIndex only through its count: a nonzero count marks the
        ''' point as already assigned.
        ''' </summary>
        Public ConnectedWaler As New List(Of Integer)
        Public ConnectedPosIndex As New List(Of Integer)
        Public ConnectedWalerPosListIndex As New List(Of Integer)

        ''' <summary>
        ''' Returns a copy with its own NODE and new Connected lists, so changing the copy's lists
        ''' does not touch the original.
        ''' </summary>
        Public Function Clone() As WalerSupportPos
            Dim wsp As New WalerSupportPos
            wsp.WalerIndex = Me.WalerIndex
            wsp.WalerPosListIndex = Me.WalerPosListIndex
            Copy_Node3D(N, wsp.N)
            wsp.Offset = Me.Offset
            wsp.MyIndex = Me.MyIndex
            wsp.ConnectedWaler.AddRange(Me.ConnectedWaler)
            wsp.ConnectedPosIndex.AddRange(Me.ConnectedPosIndex)
            wsp.ConnectedWalerPosListIndex.AddRange(Me.ConnectedWalerPosListIndex)
            Return wsp
        End Function


    End Class  ''''''''''''WalerSupportPos


    ''' <summary>
    ''' Holds the support points along one waler segment NA to NB, plus the angular window, Alpha1
    ''' to Alpha2, within which a strut may leave this waler.
    ''' </summary>
    Public Class WalerSupportPosList

        Public POS As New List(Of WalerSupportPos)
        Public NA As New NODE(False)
        Public NB As New NODE(False)

        Public WalerIndex As Integer
        Public Alpha1 As Double, Alpha2 As Double

        Public IsReEntrant As Boolean

        ''' <summary>
        ''' Rebuilds POS from distances measured from N1 toward N2. For example, with N1 at X 0, N2
        ''' at X 10 and offset 2.5, the point is at X 2.5. Z is interpolated with the same
        ''' plan-length ratio. A Nothing offsets array leaves POS empty, but WalerIndex is still
        ''' set.
        ''' </summary>
        Public Sub GenerateFromOffsets(ByRef off() As Double,
                                          ByRef N1 As NODE,
                                          ByRef N2 As NODE,
                                          ByRef myWalerIndx As Integer)
            WalerIndex = myWalerIndx
            POS.Clear()
            If off Is Nothing Then Exit Sub
            ' A zero plan length between N1 and N2 would make the divisions below undefined.
            Dim length As Double = Node_DistancePlan(N1, N2)

            Copy_Node3D(N1, NA)
            Copy_Node3D(N2, NB)

            For i = 0 To off.Length - 1
                Dim temp As New WalerSupportPos
                temp.N.X = N1.X + (N2.X - N1.X) * off(i) / length
                temp.N.Y = N1.Y + (N2.Y - N1.Y) * off(i) / length
                temp.N.Z = N1.Z + (N2.Z - N1.Z) * off(i) / length
                temp.MyIndex = i
                temp.Offset = off(i)
                POS.Add(temp)
            Next

            Dim angle As Double = FindAnglefromX(NA, NB)
            Dim halfangle As Double = RAD(65)
            ' The window is centered on the waler direction minus a quarter turn and widened by
            ' halfangle on each side.
            Alpha1 = angle - Math.PI / 2 - halfangle
            Alpha2 = angle - Math.PI / 2 + halfangle

        End Sub

        ''' <summary>
        ''' Reports whether the straight link between two candidate points crosses the NA-NB segment
        ''' of any third waler. A Nothing list counts as crossing, so the candidate is rejected.
        ''' With two or fewer walers there is no third segment to check.
        ''' </summary>
        Public Shared Function PositionCandidateIntersectsOtherLines(ByRef WL As List(Of WalerSupportPosList),
                                                                     ByRef iWL1 As Integer,
                                                                     ByRef iWL2 As Integer,
                                                                     ByRef iPOS1 As Integer,
                                                                     ByRef iPO2 As Integer) As Boolean

            If WL Is Nothing Then Return True
            If WL.Count <= 2 Then Return False

            Dim temp As New NODE(False)
            Dim c As Boolean

            For i = 0 To WL.Count - 1
                If (i <> iWL1) And (i <> iWL2) Then
                    c = LineSegmentsIntesect(WL(iWL1).POS(iPOS1).N,
                                             WL(iWL2).POS(iPO2).N,
                                             WL(i).NA,
                                             WL(i).NB,
                                             temp)
                    If c = True Then Return True

                End If
            Next

            Return False

        End Function  ''''''''''''''PositionCandidateIntersectsOtherLines

        Public Function Length()
            Return Node_DistancePlan(Me.NA, Me.NB)
        End Function

        ''' <summary>
        ''' Returns waler indices ordered by increasing plan length, using exchange sorting of the
        ''' lengths while swapping the indices alongside. Example: lengths 5, 2, 8 give 1, 0, 2.
        ''' Equal lengths are never swapped.
        ''' </summary>
        Public Shared Function ReturnOrderListIndexOnLength(ByRef WL As List(Of WalerSupportPosList)) As List(Of Integer)
            If WL Is Nothing Then Return Nothing
            Dim ret As New List(Of Integer)
            If WL.Count = 0 Then
                ret.Add(0)
                Return ret
            End If

            Dim dval As New List(Of Double)
            Dim dtop As Double

            For i = 0 To WL.Count - 1
                ret.Add(i)
                dval.Add(WL(i).Length)
            Next

            dtop = dval(0)

            For i = 0 To WL.Count() - 2
                For k = i + 1 To WL.Count() - 1
                    If dval(k) < dval(i) Then
                        SwapValues(dval(k), dval(i))
                        SwapValues(ret(k), ret(i))
                    End If
                Next
            Next

            Return ret

        End Function


        ''' <summary>
        ''' A candidate link is rejected if it crosses another waler, or if it crosses an existing
        ''' segment in MyLineSegs (when ExamineIntersectingAtCheck is set). It is also rejected if
        ''' the target point is already assigned (when ExcludeAlreadyAssignedPTS is set). Finally,
        ''' it must fall inside this waler's window from the source point and inside the target
        ''' waler's window looking back.
        ''' </summary>
        Public Function PositionCandinateIsAcceptable(ByRef iWL1 As Integer,
                                                      ByRef iPOS1 As Integer,
                                                      ByRef iWL2 As Integer,
                                                      ByRef iPOS2 As Integer,
                                                      ByRef WL As List(Of WalerSupportPosList),
                                                      ByRef ExcludeAlreadyAssignedPTS As Boolean,
                                                      ByRef MyLineSegs As List(Of LineSegment),
                                                      Optional ExamineIntersectingAtCheck As Boolean = True) As Boolean
            If PositionCandidateIntersectsOtherLines(WL, iWL1, iWL2, iPOS1, iPOS2) Then Return False
            Dim ls As LineSegment
            If ExamineIntersectingAtCheck = True Then
                ls = ReturnLineSegmentFromTwoWalerSupQuick(WL(iWL1).POS(iPOS1),
                                                          WL(iWL2).POS(iPOS2))
                If ls IsNot Nothing Then
                    If ls.IntersectsOtherLines(MyLineSegs) = True Then Return False
                End If
            End If

            If ExcludeAlreadyAssignedPTS = True Then
                If WL(iWL2).POS(iPOS2).ConnectedPosIndex.Count > 0 Then Return False
            End If

            If IsWithinAngleLimits(WL(iWL1).POS(iPOS1).N, WL(iWL2).POS(iPOS2).N) = False Then Return False
            If WL(iWL2).IsWithinAngleLimits(WL(iWL2).POS(iPOS2).N, WL(iWL1).POS(iPOS1).N) = False Then Return False

            Return True
        End Function
        Public Function ReturnLineSegmentFromTwoWalerSupQuick(ByRef p1 As WalerSupportPos,
                                                              ByRef P2 As WalerSupportPos) As LineSegment
            Dim LS As New LineSegment
            Copy_Node3D(p1.N, LS.N1)
            Copy_Node3D(P2.N, LS.N2)
            Return LS
        End Function
        ''' <summary>
        ''' Accepts the direction N1 to N2 if it lies within Alpha1 to Alpha2, measured
        ''' counter-clockwise from Alpha1. Negative Alpha1 and Alpha2 are shifted by a full turn,
        ''' and those stored fields keep the shifted values.
        ''' </summary>
        Public Function IsWithinAngleLimits(ByRef N1 As NODE, ByRef N2 As NODE)
            Dim alpha As Double = FindAnglefromX(N1, N2)
            Dim alphamax As Double
            Dim alpharef As Double
            Dim d1 As Double
            Dim e1 As Double
            If Alpha1 < 0 Then Alpha1 += 2 * Math.PI
            If Alpha2 < 0 Then Alpha2 += 2 * Math.PI

            alphamax = Alpha2 - Alpha1

            alpharef = alpha - Alpha1
            ' Both the window width and the offset from Alpha1 are rebuilt through cosine and sine
            ' and passed back through FindAnglefromX, so differences that went negative or past a
            ' turn are reduced to the same range before comparing.
            d1 = 1 * Math.Cos(alphamax)
            e1 = 1 * Math.Sin(alphamax)

            alphamax = FindAnglefromX(d1, e1, 0, 0)
            d1 = 1 * Math.Cos(alpharef)
            e1 = 1 * Math.Sin(alpharef)

            alpharef = FindAnglefromX(d1, e1, 0, 0)
            If alpharef <= alphamax And alpharef >= 0 Then
                Return True
            Else
                Return False
            End If

        End Function
        ''' <summary>
        ''' Stamps every point with the index of its owning list, so cloned points can still be
        ''' traced back.
        ''' </summary>
        Public Sub PassWalerPosListIndex(ByRef val As Integer)
            For Each wp In POS
                wp.WalerPosListIndex = val
            Next
        End Sub
        Public Sub PassWalerIndex(ByRef val As Integer)
            Me.WalerIndex = val
            For Each wp In POS
                wp.WalerIndex = val
            Next
        End Sub
        ''' <summary>
        ''' With LimitLength negative, returns the acceptable point nearest in plan to POS(iPOS1),
        ''' and the first one wins ties. Otherwise only points strictly closer than LimitLength
        ''' qualify, and Nothing is returned if none do. A lone candidate is returned without any
        ''' distance check. The result is a clone, not the stored point.
        ''' </summary>
        Public Function FindClosestAcceptablePosition(ByRef iWL1 As Integer,
                                               ByRef iPOS1 As Integer,
                                               ByRef WL As List(Of WalerSupportPosList),
                                                ByRef ExcludeAlreadyAssignedPTS As Boolean,
                                                ByRef MyLineSegs As List(Of LineSegment),
                                               Optional ByVal LimitLength As Double = -1,
                                                 Optional ByVal ExamineIntersectingAtCheck As Boolean = True) As WalerSupportPos
            Dim AcceptablePositions As List(Of WalerSupportPos) = GenerateListOfAcceptablePositions(iWL1, iPOS1, WL, ExcludeAlreadyAssignedPTS, MyLineSegs, ExamineIntersectingAtCheck)
            If AcceptablePositions Is Nothing Then Return Nothing
            If AcceptablePositions.Count = 0 Then Return Nothing
            If AcceptablePositions.Count = 1 Then Return AcceptablePositions(0)
            Dim iClosest As Double = 0
            Dim dist As Double, d2 As Double = 0
            If LimitLength < 0 Then
                dist = Node_DistancePlan(Me.POS(iPOS1).N, AcceptablePositions(0).N)
                For i = 0 To AcceptablePositions.Count - 1
                    d2 = Node_DistancePlan(Me.POS(iPOS1).N, AcceptablePositions(i).N)
                    If d2 < dist Then
                        iClosest = i
                        dist = d2
                    End If
                Next
                Return AcceptablePositions(iClosest)
            Else
                dist = LimitLength
                iClosest = -1
                For i = 0 To AcceptablePositions.Count - 1
                    d2 = Node_DistancePlan(Me.POS(iPOS1).N, AcceptablePositions(i).N)
                    If d2 < dist Then
                        iClosest = i
                        dist = d2
                    End If
                Next
                If iClosest >= 0 Then
                    Return AcceptablePositions(iClosest)
                Else
                    Return Nothing
                End If
            End If

        End Function
        ''' <summary>
        ''' Scans every point of every other waler, so the cost grows with the total number of
        ''' points. Accepted points are cloned, so the caller cannot alter WL through the result.
        ''' Fewer than two walers gives Nothing.
        ''' </summary>
        Public Function GenerateListOfAcceptablePositions(ByRef iWL1 As Integer,
                                               ByRef iPOS1 As Integer,
                                               ByRef WL As List(Of WalerSupportPosList),
                                                 ByRef ExcludeAlreadyAssignedPTS As Boolean,
                                            ByRef MyLineSegs As List(Of LineSegment),
                                                  Optional ExamineIntersectingAtCheck As Boolean = True) As List(Of WalerSupportPos)
            If WL.Count <= 1 Then Return Nothing
            Dim RET As New List(Of WalerSupportPos)
            For i = 0 To WL.Count - 1
                If i <> iWL1 Then
                    For k = 0 To WL(i).POS.Count - 1
                        If PositionCandinateIsAcceptable(iWL1, iPOS1, i, k, WL, ExcludeAlreadyAssignedPTS, MyLineSegs, ExamineIntersectingAtCheck) = True Then
                            Dim temp As New WalerSupportPos
                            temp = WL(i).POS(k).Clone
                            RET.Add(temp)
                        End If
                    Next
                End If
            Next
            Return RET
        End Function

        ''' <summary>
        ''' Uses the sign of sin(a2 - a1), the cross product of the two waler directions. It is true
        ''' only when w2 turns counter-clockwise from this waler, while parallel or opposite walers
        ''' give False.
        ''' </summary>
        Public Function IsReEntrantTo(ByRef w2 As WalerSupportPosList) As Boolean
            Dim a1 As Double = Mod_Math.FindAnglefromX(NA, NB)
            Dim a2 As Double = Mod_Math.FindAnglefromX(w2.NA, w2.NB)
            If a1 < 0 Then
                a1 += 2 * Math.PI
            End If
            If a2 < 0 Then
                a1 += 2 * Math.PI
            End If

            Dim sinus As Double = Math.Cos(a1) * Math.Sin(a2) - Math.Sin(a1) * Math.Cos(a2)
            If sinus <= 0 Then Return False
            Return True
        End Function

    End Class  '''''''''''WalerSupportPosList


    ''' <summary>
    ''' Index defaults to -1 until the item is given a position.
    ''' </summary>
    Public Class ExtrudedStructureViewItem

        Public Index As Integer = -1
        Public POS As New MOD_RC_Slab.Node3D
        Public THETArad As Double
        Public Xpos As Double

    End Class  '''''''''''ExtrudedStructureViewItem

End Module
End Namespace
