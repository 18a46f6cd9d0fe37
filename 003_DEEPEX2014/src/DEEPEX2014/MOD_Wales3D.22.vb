' Extends the WaleSegment class with two groups of work: per-stage activation flags and a
' hydraulic waler layout. The IsActive flags are built by OR-ing the activation arrays of the
' supports this segment refers to, either directly or through its loading patterns. The layout
' keeps a list of components in HYDcomponents: standard pieces, hydraulic units and gaps. These
' are fitted to the plan length left between the pin offsets at each end, then laid out as
' positioned HYDsegs. The offsets depend on the types of the end components, so the layout code
' updates offsets, fits components, updates offsets again and then rebuilds HYDsegs.
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014
Partial Module MOD_Wales3D


    Partial Public Class WaleSegment

        ''' <summary>
        ''' Draws a red dimension from X1 to X2 at elevation Yplot, labelled with the support's line
        ''' load per unit length for stage MyN1. If any step fails, for example an index out of
        ''' range, On Error jumps to L0 and nothing is drawn.
        ''' </summary>
        Private Sub DrawHorizontalLoadAssume(ByRef g As Graphics,
                                            ByRef Yplot As Double,
                                            ByRef MyN1 As Integer,
                                            ByRef MyDSindex As Integer,
                                            ByRef MySPindex As Integer,
                                            ByRef DS() As DesignSection,
                                            ByRef Xo As Integer, ByRef Yo As Integer,
                                            ByRef MyG As GraphSetting,
                                            ByRef X1 As Double, ByRef X2 As Double,
                                            ByRef MyI As ProjectInformation)

            On Error GoTo L0

            ' Clamps the requested stage to the last stage the support has results for, so a later
            ' stage reuses the support's final values.
            Dim ActN As Integer = Math.Min(MyN1, DS(MyDSindex).Supports(MySPindex).IsActive.GetUpperBound(0))
            Dim mytag As String = "DS: " & MyDSindex

            mytag &= " Support (El. " & Math.Round(DS(MyDSindex).Supports(MySPindex).Z, 3) & "): " & MySPindex
            ' Load per unit length is the support force Fx divided by the spacing S, then divided
            ' by cos(angle) to give the force along the strut's own axis. For example, Fx=100, S=2
            ' and Angle=60 give 50/0.5=100, and the absolute value is taken.
            Dim mp As Double = (DS(MyDSindex).Supports(MySPindex).Fx(ActN) / (DS(MyDSindex).Supports(MySPindex).S))
            mp = Math.Abs(mp / Math.Cos(DS(MyDSindex).Supports(MySPindex).Angle * Math.PI / 180))
            mytag &= "= " & Math.Round(mp, 3) & MyI.UnitF & "/" & MyI.UnitL
            ' World X is mapped to pixels as Xo plus the distance from Xmin times ScaleX. Y is
            ' measured down from Ymax because screen Y grows downwards.
            Dim PP0 As Integer = Xo + (X1 - MyG.Xmin) * MyG.ScaleX
            Dim PP1 As Integer = Xo + (X2 - MyG.Xmin) * MyG.ScaleX
            Dim PPY As Integer = Yo + (MyG.Ymax - Yplot) * MyG.ScaleY
            DrawDimension(g, PP0, PPY, PP1, PPY, 10, -10, mytag, Color.Red, MyFontSmall)

L0:
        End Sub

        ''' <summary>
        ''' Returns True as soon as any waler moment MI at the clamped stage is non-zero after
        ''' rounding to two decimals. Values below 0.005 in magnitude therefore count as no result.
        ''' </summary>
        Public Function HasForceMomentResult(ByRef MyN1 As Integer) As Boolean
            Dim R As Boolean = False

            Dim ActN As Integer = Math.Min(MyN1, IsActive.GetUpperBound(0))

            ' The loop bound is taken from the PI array, while the values tested are in MI.
            For j = 0 To MyWaler.RES(ActN).PI.GetUpperBound(0)
                If Not Math.Round(MyWaler.RES(ActN).MI(j), 2) = 0 Then
                    R = True
                    Exit For
                End If
            Next

            Return R
        End Function


        ''' <summary>
        ''' Grows IsActive to nST stages, filling each new stage with the value of the last existing
        ''' stage. For example, with bound 3 and nST=5, stages 4 and 5 copy stage 3. The array is
        ''' never shrunk when nST is smaller.
        ''' </summary>
        Public Sub RecheckStages(ByRef nST As Integer)
            Dim oldCount As Integer = IsActive.GetUpperBound(0)
            If nST > oldCount Then
                ReDim Preserve IsActive(nST)
                For k = oldCount + 1 To nST
                    IsActive(k) = IsActive(oldCount)
                Next
            End If

        End Sub

        ''' <summary>
        ''' ReDim without Preserve clears every flag to False, and stages Nact through nST are then
        ''' set to True. If Nact is greater than nST, all stages stay inactive.
        ''' </summary>
        Public Sub ResetActivations(ByRef nST As Integer, ByRef Nact As Integer)
            ReDim IsActive(nST)
            If Nact <= nST Then
                For k = Nact To nST
                    IsActive(k) = True
                Next
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds IsActive with bound nMAX from scratch. A segment with WS_Index below zero is
        ''' treated as active in every stage. Otherwise, the flags are the union of the activations
        ''' of its own support and of each loading pattern's support.
        ''' </summary>
        Public Sub SetActivationsFromDesignSections(ByRef DS() As DesignSection, ByRef WP As WallPerimeter, ByRef nMAX As Integer)
            ReDim IsActive(nMAX)
            Dim dsIndex As Integer
            Dim spIndex As Integer
            If WS_Index >= 0 Then
                ' The segment's own design section takes precedence over the perimeter default
                ' only when UseCustomDS is set. Loading patterns carry their own design-section
                ' index and ignore this choice.
                If WP.SEGS(WS_Index).UseCustomDS Then
                    dsIndex = WP.SEGS(WS_Index).DSindex
                Else
                    dsIndex = WP.DS_Index
                End If
                spIndex = SP_Index
                If spIndex >= 0 Then
                    ' The maximum-stage output argument is passed as a literal, so its value is
                    ' discarded here.
                    SetActivationsTrueFromSupport(DS(dsIndex).Supports(spIndex), 0)
                End If
                If UseLoadingPatters Then
                    If LoadingPatterns.Count = 0 Then Return ' exit sub

                    For k = 0 To LoadingPatterns.Count - 1
                        SetActivationsTrueFromSupport(DS(LoadingPatterns(k).DSindex).Supports(LoadingPatterns(k).SPindex), 0)
                    Next
                End If
            Else
                ResetActivations(nMAX, 0)
            End If
        End Sub

        ''' <summary>
        ''' Sets this segment's flag to True at every stage where the support is active, and only
        ''' ever sets flags to True. If this array is longer than the support's, the support's
        ''' last-stage value is carried forward. When that value is True, all remaining stages are
        ''' also set active. NmaxReached is raised to the highest active stage found among the
        ''' shared stages.
        ''' </summary>
        Private Function SetActivationsTrueFromSupport(ByRef SP As Support, ByRef NmaxReached As Integer)
            Dim nMaxActivated As Integer = Math.Min(SP.IsActive.GetUpperBound(0), Me.IsActive.GetUpperBound(0))
            For k = 0 To nMaxActivated
                If SP.IsActive(k) Then
                    Me.IsActive(k) = True
                    NmaxReached = Math.Max(NmaxReached, k)
                End If
            Next
            Dim lastSpIndex As Integer = SP.IsActive.GetUpperBound(0)
            If Me.IsActive.GetUpperBound(0) > lastSpIndex Then
                If SP.IsActive(SP.IsActive.GetUpperBound(0)) Then
                    For k = lastSpIndex + 1 To Me.IsActive.GetUpperBound(0)
                        Me.IsActive(k) = True
                    Next
                End If
            End If
        End Function
        ''' <summary>
        ''' Appends the design-section index of every loading pattern when this segment belongs to
        ''' perimeter MyIndex and patterns are enabled. Indices are appended without removing
        ''' duplicates.
        ''' </summary>
        Public Sub SetWaleSegmentDesignSectionArray(ByRef AA As ArrayList, ByRef MyIndex As Integer)
            If WP_Index = MyIndex Then
                If UseLoadingPatters Then
                    If LoadingPatterns.Count = 0 Then Return

                    For k = 0 To LoadingPatterns.Count - 1
                        AA.Add(LoadingPatterns(k).DSindex)
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Resets the layout to a single standard (type 0) segment that covers the full
        ''' node-to-node distance, starting at 0.
        ''' </summary>
        Public Sub SetHYDwaleSegs(ByRef NN1 As NODE, ByRef NN2 As NODE)
            Dim L As Double = Node_Distance(NN1, NN2)
            Me.HYDsegs.Clear()
            Dim AddSEG As New HYDwaleSEG
            AddSEG.L1 = 0
            AddSEG.L2 = L
            AddSEG.Type = 0
            Me.HYDsegs.Add(AddSEG)
        End Sub

        ''' <summary>
        ''' Converts the insertion position into a distance from the segment start. When measured
        ''' from the end, xStart is Lbasic minus the given distance, and the insert runs back
        ''' towards the start. For example, with Lbasic=10, xStart=2 and Lhyd=3, the insert lies
        ''' between 8 and 5. A joint-only insert collapses to a single point.
        ''' </summary>
        Public Sub HYDsegInsert(ByRef Lbasic As Double, ByRef H As List(Of HYDwaleSEG), ByRef Hins As HYDwaleLocationData, ByRef HWSEC As HydraulicWale)
            Dim idx As Integer
            Dim xStart As Double
            Dim xEnd As Double
            If Hins.OptLocateFromEnd Then
                xStart = Lbasic - Hins.xStart
                xEnd = xStart - Hins.Lhyd
            Else
                xStart = Hins.xStart
                xEnd = xStart + Hins.Lhyd
            End If
            If Hins.IsOnlyJoint Then xEnd = xStart

            idx = HYDsegIndexAtLength(H, xStart)
            If idx < 0 Then Exit Sub

            ' A joint-only insert splits the standard segment that contains xStart into two
            ' segments. The new segment covers L1 to xStart, and the original keeps its other
            ' properties but now starts at xStart. The new segment is inserted at idx first, which
            ' pushes the original to idx+1 before the modified copy is written back there.
            If Hins.IsOnlyJoint Then
                If H(idx).Type = 0 Then
                    Dim segBefore As New HYDwaleSEG
                    Dim segAfter As New HYDwaleSEG
                    segBefore.L1 = H(idx).L1
                    segBefore.L2 = xStart
                    segBefore.Type = 0
                    copyHYDwaleSeg(H(idx), segAfter)
                    segAfter.L1 = xStart
                    H.Insert(idx, segBefore)
                    copyHYDwaleSeg(segAfter, H(idx + 1))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the index of a segment whose range contains Lx in either direction, or -1 if
        ''' there is none. Because the loop does not stop early, a point on a shared boundary
        ''' resolves to the later segment.
        ''' </summary>
        Private Function HYDsegIndexAtLength(ByRef H As List(Of HYDwaleSEG), ByRef Lx As Double) As Integer
            Dim idx As Integer = -1
            If H.Count >= 1 Then
                For k = 0 To H.Count - 1
                    If Lx >= Math.Min(H(k).L1, H(k).L2) And Lx <= Math.Max(H(k).L1, H(k).L2) Then idx = k
                Next
            End If
            Return idx
        End Function

        ''' <summary>
        ''' True if any segment in the list has WalerSectionType 1. A Nothing or empty list gives
        ''' False.
        ''' </summary>
        Public Function HYDwalersExist(ByRef WL3 As List(Of WaleSegment)) As Boolean
            Dim R As Boolean
            If WL3 IsNot Nothing Then
                For k = 0 To WL3.Count - 1
                    If WL3(k).WalerSectionType = 1 Then
                        R = True
                        Exit For
                    End If
                Next
            End If
            Return R
        End Function

        ''' <summary>
        ''' For each segment, the offsets are refreshed before measuring, because the available
        ''' length is the plan node distance minus both pin offsets. If the current hydraulic units
        ''' cannot take up that length, the layout is regenerated. The offsets and length are then
        ''' recomputed because the new end components can change the joint widths. The fit is
        ''' retried once and its result is not checked. HYDsegs is rebuilt in either case.
        ''' </summary>
        Public Sub ReadjustHYDwalersAtNodeIndex(ByRef WL3 As List(Of WaleSegment), ByRef NDindex As Integer, ByRef P3 As Project3D_Deep)
            For Each W As WaleSegment In WL3
                W.adjustPinOffsets(P3)
                Dim L As Double
                L = Node_DistancePlan(P3.NODES(W.N1()), P3.NODES(W.N2())) - W.LpinOffsetStart - W.LpinOffsetEnd
                If Not W.adjustHydraulics(L, W.HYDcomponents, P3.HydraulicWalers(W.WL_Index)) Then
                    W.AutoGenerateHYDwale(P3)
                    W.adjustPinOffsets(P3)
                    L = Node_DistancePlan(P3.NODES(W.N1()), P3.NODES(W.N2())) - W.LpinOffsetStart - W.LpinOffsetEnd
                    W.adjustHydraulics(L, W.HYDcomponents, P3.HydraulicWalers(W.WL_Index))
                End If
                W.HYDsegs = W.generateHydWaleSegList(P3)
            Next
        End Sub

        ''' <summary>
        ''' Collects the positions of free joints at the ends of standard segments. Adjacent
        ''' segments share a boundary, so the same position can be added twice, and duplicates are
        ''' removed.
        ''' </summary>
        Public Function HYDpinJointLocations() As List(Of Double)
            Dim R As New List(Of Double)
            If HYDsegs.Count >= 1 Then
                For k = 0 To HYDsegs.Count - 1
                    If HYDsegs(k).Type = 0 Then
                        If HYDsegs(k).JointStart_Free Then R.Add(HYDsegs(k).L1)
                        If HYDsegs(k).JointEnd_Free Then R.Add(HYDsegs(k).L2)
                    End If
                Next
            End If
            If R.Count > 1 Then ListRemoveDuplicates(R)
            Return R
        End Function

        ''' <summary>
        ''' Walks the components, keeping a running length that starts at the plan distance from the
        ''' first start node to the first HYDsegs node. After each component the running length
        ''' marks its far end. That end position is reported when the component has either free
        ''' joint, unless it already appears in LJM or in the result to 7 decimals. HYDsegs must be
        ''' non-empty when more than one component exists.
        ''' </summary>
        Public Function HYDpinJointLocationsnl(LJM As List(Of Double), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef wp As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), OptConsiderWalerEXT As Boolean) As List(Of Double)
            Dim R As New List(Of Double)
            If HYDcomponents.Count > 1 Then
                Dim SE As List(Of NODE) = GetStartEndNodes(NN, NV, wp, WLS, OptConsiderWalerEXT)
                Dim Lcum As Double
                Lcum = Node_DistancePlan(SE(0), HYDsegs(0).NN1)
                For k = 0 To HYDcomponents.Count - 1
                    Lcum += HYDcomponents(k).Length
                    If HYDcomponents(k).JointEnd_Free Or HYDcomponents(k).JointStart_Free Then
                        Dim found As Boolean = False
                        For i = 0 To LJM.Count - 1
                            If Math.Round(LJM(i), 7) = Math.Round(Lcum, 7) Then found = True
                        Next
                        For i = 0 To R.Count - 1
                            If Math.Round(R(i), 7) = Math.Round(Lcum, 7) Then found = True
                        Next
                        If Not found Then R.Add(Lcum)
                    End If
                Next
            End If
            Return R
        End Function

        Public Sub AutoGenerateHYDwale(ByRef P3 As Project3D_Deep)
            ' Offsets are set before measuring so that HYDwaleSegmentLength works on the current
            ' net length. They are set again afterwards because the new first and last component
            ' types change the joint widths used by getPinOffset.
            adjustPinOffsets(P3)
            Dim L As Double = HYDwaleSegmentLength(P3)
            Me.HYDcomponents = autoCompleteHydWale(L, P3.HydraulicWalers(WL_Index))
            adjustPinOffsets(P3)
            HYDsegs = generateHydWaleSegList(P3)
        End Sub

        ''' <summary>
        ''' Regenerates the layout for every segment whose WalerSectionType is not 0.
        ''' </summary>
        Public Sub AutoGenerateHYDwale(ByRef WL3 As List(Of WaleSegment), ByRef P3 As Project3D_Deep)
            If WL3 IsNot Nothing Then
                For k = 0 To WL3.Count - 1
                    If WL3(k).WalerSectionType <> 0 Then WL3(k).AutoGenerateHYDwale(P3)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Fills the length greedily with the longest standard piece that still leaves more than
        ''' Lmin. The final remainder becomes one hydraulic unit placed first. For example, with
        ''' Lmin=1, Lmax=3, STDL={2,4} and a length of 10, two pieces of 4 are added. The remaining
        ''' 2 lies in (1,3), so the result is [hydraulic 2, standard 4, standard 4].
        ''' </summary>
        Public Function autoCompleteHydWale(segmentlength As Double, ByRef refWale As HydraulicWale) As List(Of HYDwaleComponent)
            Dim R As New List(Of HYDwaleComponent)
            Dim Lmin As Double = refWale.HYD_Lmin
            Dim Lmax As Double = refWale.HYD_Lmax
            ' A transition piece is part of the hydraulic unit's total length, so both length
            ' limits move up by Ltrans.
            If refWale.HasTransition Then
                Lmin += refWale.Ltrans
                Lmax += refWale.Ltrans
            End If
            Dim stdLengths As New List(Of Double)
            stdLengths.AddRange(refWale.STDL)
            stdLengths.Sort()
            stdLengths.Reverse()
            Dim remaining As Double = segmentlength
            Dim iL As Integer = 0
            ' STDL must hold at least one length. Because the list is sorted longest first, the
            ' chosen length only ever steps down to shorter ones.
            Dim Lstd As Double = stdLengths(iL)
            Dim forceHyd As Boolean = False
            R.Clear()
            ' If the length is already at or below Lmin, the loop never runs and an empty list is
            ' returned.
            Do Until remaining <= Lmin
                ' forceHyd is set when even the shortest standard piece would leave Lmin or less.
                ' The hydraulic unit then takes the remainder, capped at Lmax, and remaining is
                ' set to zero.
                If remaining > Lmin And remaining < Lmax Or forceHyd Then
                    Dim CH As New HYDwaleComponent With {.Type = 1, .LengthOut = refWale.HYDout_L, .Length = Math.Min(remaining, Lmax), .useTransition = refWale.HasTransition, .LengthTrans = refWale.Ltrans}
                    R.Insert(0, CH)
                    remaining = 0
                    Exit Do
                End If
                Dim rest As Double = remaining - Lstd
                If rest > Lmin Then
                    Dim CS As New HYDwaleComponent With {.Type = 0, .Length = Lstd}
                    R.Add(CS)
                    remaining -= Lstd
                Else
                    If iL < stdLengths.Count - 1 Then
                        iL += 1
                        Lstd = stdLengths(iL)
                    Else
                        forceHyd = True
                    End If
                End If
            Loop
            Return R
        End Function

        ''' <summary>
        ''' Counts the components of type 1, which are the hydraulic units.
        ''' </summary>
        Public Function getHydraulicsCount(ByRef segList As List(Of HYDwaleComponent)) As Integer
            Dim n As Double
            For Each C As HYDwaleComponent In segList
                If C.Type = 1 Then n += 1
            Next
            Return CInt(n)
        End Function

        ''' <summary>
        ''' Subtracts the used length from totalLength. When the flag is set, hydraulic units count
        ''' at their rangeMin instead of their current Length, giving the length they can still
        ''' absorb.
        ''' </summary>
        Public Function getRemainingLength(totalLength As Double, ByRef segList As List(Of HYDwaleComponent), flagRemaingWithHydFullyCompressed As Boolean) As Double
            Dim used As Double
            For Each C As HYDwaleComponent In segList
                If C.Type = 1 And flagRemaingWithHydFullyCompressed Then
                    used += C.rangeMin
                Else
                    used += C.Length
                End If
            Next
            Return totalLength - used
        End Function

        ''' <summary>
        ''' Shares the length left over between all hydraulic units equally. It returns False when
        ''' there are no hydraulic units, or when the share falls outside [Lmin, Lmax] and the unit
        ''' is clamped to that limit. For example, a total of 12 with 8 of standard pieces and one
        ''' unit with rangeMin 1.5 leaves 2.5. With Lmin=1 and Lmax=3, the unit gets 2.5 and the
        ''' result is True.
        ''' </summary>
        Public Function adjustHydraulics(totalLength As Double, ByRef segList As List(Of HYDwaleComponent), ByRef refWale As HydraulicWale) As Boolean
            Dim nHyd As Integer = getHydraulicsCount(segList)
            If nHyd = 0 Then Return False

            Dim R As Boolean = True
            Dim Lmin As Double = refWale.HYD_Lmin
            Dim Lmax As Double = refWale.HYD_Lmax
            If refWale.HasTransition Then
                Lmin += refWale.Ltrans
                Lmax += refWale.Ltrans
            End If
            Dim Lrem As Double = getRemainingLength(totalLength, segList, True)
            Dim Lper As Double = Lrem / nHyd
            For Each C As HYDwaleComponent In segList
                If C.Type = 1 Then
                    Dim Lx As Double = Lper
                    If Lx >= Lmin Then
                        C.Length = Math.Min(Lx, Lmax)
                        If Lx > Lmax Then
                            C.Length = Lmax
                            R = False
                        End If
                    Else
                        R = False
                        C.Length = Lmin
                    End If
                End If
            Next
            Return R
        End Function

        ''' <summary>
        ''' Lays out the components between this segment's own two nodes.
        ''' </summary>
        Public Function generateHydWaleSegList(ByRef P3 As Project3D_Deep) As List(Of HYDwaleSEG)
            Return generateHydWaleSegList(P3.NODES(N1()), P3.NODES(N2()))
        End Function

        ''' <summary>
        ''' Positions advance from the start pin offset, or from 0 if the offset is not positive.
        ''' Type 99 only moves the position forward, leaving a gap. Type 0 becomes one standard
        ''' segment that keeps its joint flags. Type 1 is split into inner (2), outer (1) and
        ''' transition (3) parts.
        ''' </summary>
        Public Function generateHydWaleSegList(ByRef nodeStart As NODE, ByRef NodeEnd As NODE) As List(Of HYDwaleSEG)
            Dim segs As New List(Of HYDwaleSEG)
            Dim Lstart As Double = LpinOffsetStart
            Dim V1 As New sVertexType(nodeStart.X, nodeStart.Y, nodeStart.Z)
            Dim V2 As New sVertexType(NodeEnd.X, NodeEnd.Y, NodeEnd.Z)
            Dim Ltot As Double = V1.distanceToVertex(V2)
            Dim wLine As New slineType(V1, V2, "0", "ByLayer")
            Dim pos As Double = 0
            If Lstart > 0 Then pos += Lstart

            For Each C As HYDwaleComponent In HYDcomponents
                Select Case C.Type
                    Case 99
                        pos += C.Length
                    Case 0
                        Dim S0 As New HYDwaleSEG With {.Type = 0, .L1 = pos, .L2 = pos + C.Length}
                        pos += C.Length
                        S0.JointEnd_Free = C.JointEnd_Free
                        S0.JointStart_Free = C.JointStart_Free
                        segs.Add(S0)
                    Case 1
                        ' A reversed unit is laid out as transition, outer, inner. A forward unit
                        ' is laid out as inner, outer, transition. The inner part takes whatever
                        ' remains after the outer part and the transition. For example, a forward
                        ' unit at position 2 with Length 3, LengthOut 1 and LengthTrans 0.5 gives
                        ' inner 2–3.5, outer 3.5–4.5 and transition 4.5–5.
                        If C.isReverse Then
                            Dim LhydR As Double = C.Length
                            If C.useTransition Then
                                Dim STR As New HYDwaleSEG With {.Type = 3, .L1 = pos, .L2 = pos + C.LengthTrans}
                                pos += C.LengthTrans
                                segs.Add(STR)
                                LhydR -= C.LengthTrans
                            End If
                            Dim SOR As New HYDwaleSEG With {.Type = 1, .L1 = pos, .L2 = pos + C.LengthOut}
                            pos += C.LengthOut
                            segs.Add(SOR)
                            Dim LinnR As Double = LhydR - C.LengthOut
                            Dim SIR As New HYDwaleSEG With {.Type = 2, .L1 = pos, .L2 = pos + LinnR}
                            pos += LinnR
                            segs.Add(SIR)
                        Else
                            Dim LhydF As Double = C.Length
                            If C.useTransition Then LhydF -= C.LengthTrans
                            Dim LinnF As Double = LhydF - C.LengthOut
                            Dim SIF As New HYDwaleSEG With {.Type = 2, .L1 = pos, .L2 = pos + LinnF}
                            pos += LinnF
                            segs.Add(SIF)
                            Dim SOF As New HYDwaleSEG With {.Type = 1, .L1 = pos, .L2 = pos + C.LengthOut}
                            pos += C.LengthOut
                            segs.Add(SOF)
                            If C.useTransition Then
                                Dim STF As New HYDwaleSEG With {.Type = 3, .L1 = pos, .L2 = pos + C.LengthTrans}
                                pos += C.LengthTrans
                                segs.Add(STF)
                            End If
                        End If
                End Select
            Next

            ' Each distance is turned into a point by its fraction of the full 3D node-to-node
            ' length Ltot. Only X and Y are copied into the new nodes.
            Dim R As New List(Of HYDwaleSEG)
            For Each S As HYDwaleSEG In segs
                Dim P1 As sVertexType = wLine.getPointAtDistanceFraction(S.L1 / Ltot)
                Dim P2 As sVertexType = wLine.getPointAtDistanceFraction(S.L2 / Ltot)
                Dim NodeA As New NODE(False) With {.X = P1.x, .Y = P1.y}
                Dim NodeB As New NODE(False) With {.X = P2.x, .Y = P2.y}
                Dim SN As New HYDwaleSEG With {.Type = S.Type, .L1 = S.L1, .L2 = S.L2, .NN1 = NodeA.Clone(False), .NN2 = NodeB.Clone(False)}
                SN.JointEnd_Free = S.JointEnd_Free
                SN.JointStart_Free = S.JointStart_Free
                R.Add(SN)
            Next
            Return R
        End Function

        ''' <summary>
        ''' Returns the type of the first segment whose range contains pos, or -1 if none does. A
        ''' shared boundary therefore resolves to the earlier segment.
        ''' </summary>
        Public Function getSegmentTypeAt(pos As Double, ByRef refSeg As List(Of HYDwaleSEG)) As Integer
            Dim R As Integer = -1
            For Each S As HYDwaleSEG In refSeg
                If pos >= S.L1 And pos <= S.L2 Then
                    R = S.Type
                    Return R
                End If
            Next
            Return R
        End Function

        ''' <summary>
        ''' Maps a part type to the depth of the matching section of this segment's hydraulic waler,
        ''' converted with ConvDX. Type 0 is the main section, 1 the outer, 2 the inner and 3 the
        ''' transition. Any other type returns 0.
        ''' </summary>
        Public Function getWidthByType(myType As Integer, ByRef HydraulicWalers As List(Of HydraulicWale), ByRef MyI As ProjectInformation) As Double
            Dim R As Double
            Select Case myType
                Case 0
                    R = HydraulicWalers(WL_Index).MainSection.D * MyI.ConvDX
                Case 1
                    R = HydraulicWalers(WL_Index).HYDout.D * MyI.ConvDX
                Case 2
                    R = HydraulicWalers(WL_Index).HYDinn.D * MyI.ConvDX
                Case 3
                    R = HydraulicWalers(WL_Index).TRANS.D * MyI.ConvDX
            End Select
            Return R
        End Function

        Public Sub adjustPinOffsets(ByRef P3 As Project3D_Deep)
            LpinOffsetStart = getPinOffset(False, P3)
            LpinOffsetEnd = getPinOffset(True, P3)
        End Sub

        ''' <summary>
        ''' Finds how far the usable length starts back from this segment's node at the chosen end.
        ''' It offsets this segment's line and the neighbour's line by their joint-dependent widths.
        ''' It intersects the two offset lines and projects the crossing back onto this segment's
        ''' line. The result is the plan distance from that projected point to the node. With no
        ''' neighbour at that end, the offset is 0.
        ''' </summary>
        Public Function getPinOffset(getEndOffset As Boolean, ByRef P3 As Project3D_Deep)
            Dim wsIdx As Integer = WS_Index
            Dim R As Double = 0
            Dim reversed As Boolean
            Dim otherIdx As Integer
            If getEndOffset Then
                otherIdx = EndWalerIndex
            Else
                otherIdx = StartWalerIndex
            End If
            If otherIdx < 0 Then Return 0

            Dim wOther As WaleSegment = P3.WaleSegments(otherIdx)
            Dim HWthis As HydraulicWale = P3.HydraulicWalers(WL_Index)
            Dim HWother As HydraulicWale = P3.HydraulicWalers(wOther.WL_Index)

            ' reversed tells which end of the neighbour meets this node. It is True when the
            ' neighbour's second node is the shared one, so the neighbour's end joint and last
            ' component apply. If no node is shared, the end offset treats the neighbour as not
            ' reversed and the start offset treats it as reversed.
            If getEndOffset Then
                If wOther.N1() = N2() Then
                    reversed = False
                ElseIf wOther.N2() = N2() Then
                    reversed = True
                Else
                    reversed = Not getEndOffset
                End If
            Else
                If wOther.N1() = N1() Then
                    reversed = False
                ElseIf wOther.N2() = N1() Then
                    reversed = True
                Else
                    reversed = Not getEndOffset
                End If
            End If

            Dim jointThis As JointDimensions
            Dim jointOther As JointDimensions
            Dim jtThis As Integer
            Dim jtOther As Integer
            If getEndOffset Then
                If HWthis.EndJointTypeOptionAvailable And Not EndJointUseMainType Then
                    jointThis = HWthis.EndJoint
                    jtThis = HWthis.EndJoint.Type
                Else
                    jointThis = HWthis.MainJoint
                    jtThis = HWthis.MainJoint.Type
                End If
            Else
                ' At the start end, this segment always uses StartJoint, without the end-joint
                ' option check.
                jointThis = HWthis.StartJoint
                jtThis = HWthis.StartJoint.Type
            End If
            If reversed Then
                If HWother.EndJointTypeOptionAvailable And Not wOther.EndJointUseMainType Then
                    jointOther = HWother.EndJoint
                    jtOther = HWother.EndJoint.Type
                Else
                    jointOther = HWother.MainJoint
                    jtOther = HWother.MainJoint.Type
                End If
            Else
                jointOther = HWother.StartJoint
                jtOther = HWother.StartJoint.Type
            End If

            Dim ctThis As Integer
            Dim ctOther As Integer
            If getEndOffset Then
                ' The end-part type comes from the first or last component. With no components it
                ' stays 0, which selects the main section width.
                If HYDcomponents.Count > 0 Then ctThis = HYDcomponents(HYDcomponents.Count - 1).getTypeAtStartEnd(1)
            Else
                If HYDcomponents.Count > 0 Then ctThis = HYDcomponents(0).getTypeAtStartEnd(0)
            End If
            If reversed Then
                If wOther.HYDcomponents.Count > 0 Then ctOther = wOther.HYDcomponents(wOther.HYDcomponents.Count - 1).getTypeAtStartEnd(1)
            Else
                If wOther.HYDcomponents.Count > 0 Then ctOther = wOther.HYDcomponents(0).getTypeAtStartEnd(0)
            End If

            Dim wOffThis As Object = getWidthByType(ctThis, P3.HydraulicWalers, P3.GeneralInfo)
            Dim wOffOther As Object = getWidthByType(ctOther, P3.HydraulicWalers, P3.GeneralInfo)
            ' Joint type 1 offsets by half the section width. Types 3 and 4 use the joint width
            ' alone. Type 2 adds half the joint width to the full section width. Any other type
            ' keeps the full section width.
            If jtThis = 1 Then wOffThis = wOffThis / 2
            If jtOther = 1 Then wOffOther = wOffOther / 2
            If jtThis = 3 Or jtThis = 4 Then wOffThis = jointThis.Width
            If jtOther = 3 Or jtOther = 4 Then wOffOther = jointOther.Width
            If jtThis = 2 Then wOffThis = wOffThis + jointThis.Width / 2
            If jtOther = 2 Then wOffOther = wOffOther + jointOther.Width / 2

            Dim lineThis As New slineType(P3.NODES(N1()).X, P3.NODES(N1()).Y, P3.NODES(N2()).X, P3.NODES(N2()).Y, "0", "ByLayer")
            Dim lineThisOff As slineType = lineThis.calcOffset(CDbl(wOffThis))
            Dim lineOther As New slineType(P3.NODES(wOther.N1()).X, P3.NODES(wOther.N1()).Y, P3.NODES(wOther.N2()).X, P3.NODES(wOther.N2()).Y, "0", "ByLayer")
            Dim lineOtherOff As slineType = lineOther.calcOffset(CDbl(wOffOther))
            Dim Pint As sVertexType = lineThisOff.calcIntersectionWithLine(lineOtherOff)
            Dim Pproj As sVertexType = Pint.projectOnLine(lineThis)

            If getEndOffset Then
                R = Pproj.distanceToVertex(New sVertexType(P3.NODES(N2()).X, P3.NODES(N2()).Y, 0))
            Else
                R = Pproj.distanceToVertex(New sVertexType(P3.NODES(N1()).X, P3.NODES(N1()).Y, 0))
            End If
            ' A type 2 joint on this segment adds half its pin offset to the result.
            If jtThis = 2 Then R += jointThis.PinOffset / 2
            Return R
        End Function


    End Class

End Module
End Namespace
