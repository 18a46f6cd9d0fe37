' Builds member-design checks and load sets for a strut (Strut3DD) in a 3D excavation model, for
' one stage. The first route is a hand calculation that treats the strut as a simply supported
' beam with splayed struts framing into it. That route finds active struts whose start or end tag
' matches this strut's Tag and orders their connection points along the plan length. It then
' derives per-segment axial force, bending from the weights and lateral bending from the splays'
' side components, paired one-to-one with Beam_Check entries. The second route reads stored 3D FEM
' results for a stage, and Has3FEMresults guards it; a summary table formats per-stage results.
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_LoadCases
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_Walls3D
Imports DEEPEX2014.MOD_3DCalculator
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_Node3D


Namespace DEEPEX2014
Partial Module MOD_Struts3D


    Partial Public Class Strut3DD

        ''' <summary>
        ''' Returns True as soon as one active splay in SL is attached to this strut: types 2 and 3
        ''' are tested on their end tag, type 3 also on its start tag. The stage is clamped per
        ''' strut, so a strut with fewer stages is tested at its last stage.
        ''' </summary>
        Public Function SplaysAreConnected(ByRef MyN1 As Integer, ByRef SL As List(Of Strut3DD))
            Dim i1 As Integer = Math.Min(MyN1, Me.IsActive.GetUpperBound(0))
            For Each StrutSpl As Strut3DD In SL
                Dim i2 As Integer = Math.Min(i1, StrutSpl.IsActive.GetUpperBound(0))
                If StrutSpl.IsActive(i2) = True Then

                    If StrutSpl.GENERALTYPE = 2 Or StrutSpl.GENERALTYPE = 3 Then
                        If StrutSpl.EndConnectionItemTag = Me.Tag Then Return True
                    End If
                    If StrutSpl.GENERALTYPE = 3 Then
                        If StrutSpl.StartConnectionItemTag = Me.Tag Then Return True
                    End If

                End If
            Next


            Return False
        End Function

        ''' <summary>
        ''' Fills bm and MyL as parallel lists, one check per segment between consecutive connection
        ''' points along the plan length, plus one at midspan when it falls inside a segment. Both
        ''' lists are cleared first and stay empty when no splay attaches strictly inside the span.
        ''' SindexLint holds -1 for points that are not splays.
        ''' </summary>
        Public Sub SetupSplayedStrutBeamChecksCompleteLoad(ByRef MyN1 As Integer, ByRef SL As List(Of Strut3DD), ByRef NN As List(Of NODE), ByRef MyI As ProjectInformation,
                                              ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef bm As List(Of Beam_Check), ByRef MyL As List(Of BeamLoad), ByRef P3 As Project3D_Deep)

            bm.Clear()
            MyL.Clear()
            Dim i1 As Integer = Math.Min(MyN1, Me.IsActive.GetUpperBound(0))

            Dim D_Lmax As New List(Of Double)
            Dim SindexLint As New List(Of Integer)
            Dim ii As Integer = -1

            Dim N1 As New NODE(False)
            Dim N2 As New NODE(False)
            Dim T As Double
            Dim H As Double
            SetStartAndEndNodes(N1, N2, NN, T, H, WP, WLS, False, P3, False, False)

            ' This strut's angle sets the reference direction, and each splay's angle is taken
            ' relative to it, so cos gives the component along this strut and sin the component
            ' across it.
            Dim alphaAll As Double = FindAnglefromX(N1, N2)
            Dim DistPLan As Double = Node_DistancePlan(N1, N2)
            Dim DeltaAngleList As New List(Of Double)
            Dim secondEndList As New List(Of Boolean)
            ' Entry 0 stands for the start of the strut at position 0, so every parallel list
            ' begins with an entry for it.
            D_Lmax.Add(0)
            DeltaAngleList.Add(0)
            SindexLint.Add(-1)
            secondEndList.Add(False)
            'this lenght must be updated with current support !!
            Me.MySupport.Lfree = DistPLan
            For Each st As Strut3DD In SL

                ii = ii + 1
                Dim i2 As Integer = Math.Min(i1, st.IsActive.GetUpperBound(0))
                If st.IsActive(i2) = True Then
                    If st.GENERALTYPE = 2 Or st.GENERALTYPE = 3 Then
                        If st.EndConnectionItemTag = Me.Tag Then
                            Dim d_LMax1 As Double
                            ' A splay position is measured from this strut's start unless its flag
                            ' says it is measured back from the end; with DistPLan 10 and OFFset2
                            ' 3 the point lies at 7 in the end-measured case and at 3 otherwise.
                            If st.OffsetFromEnd = True Then
                                d_LMax1 = DistPLan - st.OFFset2
                            Else
                                d_LMax1 = st.OFFset2
                            End If
                            ' Points at or beyond either end are dropped, since the ends are
                            ' already represented by positions 0 and DistPLan.
                            If d_LMax1 > 0 And d_LMax1 < DistPLan Then
                                SindexLint.Add(ii)
                                D_Lmax.Add(d_LMax1)

                                Dim N11 As New NODE(False)
                                Dim N22 As New NODE(False)
                                st.SetStartAndEndNodes(N11, N22, NN, T, H, WP, WLS, False, P3, False, False)
                                ' The splay direction runs from its end node back to its start
                                ' node before being made relative to this strut.
                                Dim alphaStrut As Double = FindAnglefromX(N22, N11)

                                alphaStrut = alphaStrut - alphaAll
                                DeltaAngleList.Add(alphaStrut)
                                ' True marks an entry found through the splay's end tag; the axial
                                ' step below reads FxST for these and FxEND for entries found
                                ' through the start tag.
                                secondEndList.Add(True)
                            End If
                        End If
                        If st.GENERALTYPE = 3 Then
                            If st.StartConnectionItemTag = Me.Tag Then
                                Dim d_LMax1 As Double
                                If st.OffsetStartFromEnd = True Then
                                    d_LMax1 = DistPLan - st.OFFset1
                                Else
                                    d_LMax1 = st.OFFset1
                                End If
                                If d_LMax1 > 0 And d_LMax1 < DistPLan Then
                                    SindexLint.Add(ii)
                                    D_Lmax.Add(d_LMax1)

                                    Dim N11 As New NODE(False)
                                    Dim N22 As New NODE(False)
                                    st.SetStartAndEndNodes(N11, N22, NN, T, H, WP, WLS, False, P3, False, False)
                                    Dim alphaStrut As Double = FindAnglefromX(N22, N11)

                                    alphaStrut = alphaStrut - alphaAll
                                    DeltaAngleList.Add(alphaStrut)
                                    secondEndList.Add(False)
                                End If
                            End If
                        End If
                    End If

                End If
            Next
            ' Only the start entry means no splay attaches inside the span, so nothing is
            ' produced.
            If D_Lmax.Count = 1 Then
                Exit Sub
            Else
                ' Exchange sort of entries 1 onward by position, swapping all four lists together
                ' so each index still describes one connection; entry 0 stays at position 0.
                If D_Lmax.Count > 2 Then
                    For i = 1 To D_Lmax.Count - 2
                        For j = i + 1 To D_Lmax.Count - 1

                            If D_Lmax(j) < D_Lmax(i) Then
                                SwapValues(D_Lmax(j), D_Lmax(i))
                                SwapValues(SindexLint(j), SindexLint(i))

                                SwapValues(DeltaAngleList(j), DeltaAngleList(i))
                                SwapValues(secondEndList(j), secondEndList(i))

                            End If

                        Next
                    Next

                End If

                ' Closing entry for the far end; secondEndList gets none because it is only read
                ' for interior points.
                D_Lmax.Add(DistPLan)
                DeltaAngleList.Add(0)
                SindexLint.Add(-1)
                Dim F_Pa As New List(Of Double)
                Dim Mx_a As New List(Of Double)
                ' Mx_a(k) is the axial force in the segment after point k: it starts at this
                ' strut's start force and each splay subtracts its along-axis component. FxST 100
                ' and a splay force of 40 at 60 degrees relative give 100 - 20 = 80 in the next
                ' segment.
                Mx_a.Add(Me.MySupport.FxST(i1))

                Dim Fa As Double = Me.MySupport.FxST(i1)

                F_Pa.Add(0)

                For I = 1 To SindexLint.Count - 2
                    If SindexLint(I) >= 0 Then
                        Dim st As Strut3DD = SL(SindexLint(I))

                        Dim i2 As Integer = Math.Min(i1, st.IsActive.GetUpperBound(0))
                        Dim Fa1 As Double
                        If secondEndList(I) = True Then
                            Fa1 = -st.MySupport.FxST(i2) * Math.Cos(DeltaAngleList(I))
                        Else
                            Fa1 = -st.MySupport.FxEND(i2) * Math.Cos(DeltaAngleList(I))
                        End If
                        Fa = Fa + Fa1
                        Mx_a.Add(Fa)
                        ' Half of each splay's weight acts as a point load where it rests on this
                        ' strut; the ends get zero.
                        Dim F_Pa1 As Double = st.Return_Weight_ForceUnits(P3) / 2
                        F_Pa.Add(F_Pa1)

                    End If

                Next
                Fa = Fa - Me.MySupport.FxEND(i1)
                Mx_a.Add(Fa)
                F_Pa.Add(0)
                Dim im1 As Integer = D_Lmax.Count - 1

                Dim MySplay As New List(Of Double)

                For I = 0 To im1
                    MySplay.Add(0)
                Next
                ' Moment at each interior point of a simply supported span of DistPLan from every
                ' point load: a load P at a left of x adds P·a·(L−x)/L, one to the right adds
                ' P·(L−a)·x/L. With L 10 and P 2 at 4, the moment at 4 is 4.8 and at 6 it is 3.2.
                For I = 1 To im1 - 1
                    Dim L1 As Double = D_Lmax(I)
                    Dim L2 As Double = DistPLan - L1
                    MySplay(I) += F_Pa(I) * L1 * L2 / DistPLan
                    For j = 1 To im1 - 1
                        If I <> j Then
                            If D_Lmax(j) <= D_Lmax(I) Then
                                MySplay(I) += F_Pa(j) * D_Lmax(j) * L2 / DistPLan
                            Else
                                MySplay(I) += F_Pa(j) * (DistPLan - D_Lmax(j)) * L1 / DistPLan

                            End If
                        End If

                    Next
                Next
                ' The strut's own weight is spread uniformly over the plan length, adding
                ' w·x·(L−x)/2; w 1 at x 4 on L 10 adds 12. The ends keep zero moment.
                Dim MyWa As Double = Return_Weight_ForceUnits(P3) / DistPLan
                For I = 1 To im1 - 1
                    MySplay(I) += (0.5 * MyWa * D_Lmax(I) * (DistPLan - D_Lmax(I)))
                Next

                ' One check per segment: unbraced length is the segment length, total length the
                ' full span, axial force that of the segment and moment the value at the segment's
                ' far point, which is zero for the last.
                For I = 1 To im1
                    Dim bmx1 As New Beam_Check
                    Dim DLmaxShort As Double = D_Lmax(I) - D_Lmax(I - 1)
                    bmx1 = SetBasicBeamCheck(DLmaxShort, DistPLan, P3)
                    bm.Add(bmx1)
                    Dim MyL1 As New BeamLoad
                    MyL1.P = Mx_a(I - 1)
                    MyL1.Mx = MySplay(I)
                    MyL.Add(MyL1)
                Next
                ' Point-load moment is linear between load points but the weight moment is
                ' parabolic, so midspan is checked when it lies strictly inside a segment: chord
                ' interpolation of the end moments plus the parabola's rise above its chord. With
                ' w 1, L 10 and segment 4 to 6, the parabola gives 12.5 at 5 against a chord of
                ' 12, so 0.5 is added.
                Dim dMid As Double = DistPLan / 2
                For I = 1 To im1
                    If dMid > D_Lmax(I - 1) And dMid < D_Lmax(I) Then
                        'simmetric position
                        Dim P1 As Double = Math.Max(Mx_a(I - 1), Mx_a(I))
                        Dim M1 As Double = Find_VALinBetweenX(dMid, D_Lmax(I - 1), MySplay(I - 1), D_Lmax(I), MySplay(I))
                        M1 = M1 + 0.5 * MyWa * dMid * (DistPLan - dMid) - Find_VALinBetweenX(dMid, D_Lmax(I - 1), 0.5 * MyWa * D_Lmax(I - 1) * (DistPLan - D_Lmax(I - 1)), D_Lmax(I), 0.5 * MyWa * D_Lmax(I) * (DistPLan - D_Lmax(I)))
                        Dim bmx2 As New Beam_Check
                        Dim DLmaxShort As Double = D_Lmax(I) - D_Lmax(I - 1)
                        bmx2 = SetBasicBeamCheck(DLmaxShort, DistPLan, P3)
                        bm.Insert(I - 1, bmx2)

                        Dim MyL2 As New BeamLoad
                        MyL2.P = P1
                        MyL2.Mx = M1
                        MyL.Insert(I - 1, MyL2)
                        ' D_Lmax, DeltaAngleList and SindexLint get matching inserts so that
                        ' MyL(K - 1) stays the check at position K.
                        D_Lmax.Insert(I, dMid)
                        DeltaAngleList.Insert(I, (0))
                        SindexLint.Insert(I, -1)
                        ' Only one midpoint is added; a midpoint that coincides with a connection
                        ' point adds no check.
                        Exit For
                    End If
                Next


                ' Each splay point alone at its position pushes its across-axis component onto the
                ' span between the nearest bracing positions: positions shared by two or more
                ' points, or else the strut ends.
                For I = 1 To im1
                    Dim S As New List(Of Integer)

                    ' Positions are compared after rounding to 2 decimals; shared positions and
                    ' entries with index -1, such as the midpoint and the far end, get no lateral
                    ' load.
                    S = ListSameValueIndexes(D_Lmax, D_Lmax(I), 2)
                    Dim bSingleOccur As Boolean
                    If S.Count > 1 Then
                        bSingleOccur = False
                    Else
                        bSingleOccur = True
                        If SindexLint(I) < 0 Then
                            bSingleOccur = False

                        End If
                    End If
                    If bSingleOccur = True Then


                        Dim IPP As Integer = PreviousBasePosition(I, D_Lmax)
                        Dim INN As Integer = NextBasePosition(I, D_Lmax)
                        Dim st As Strut3DD = SL(SindexLint(I))
                        Dim i2 As Integer = Math.Min(i1, st.IsActive.GetUpperBound(0))

                        ' The lateral moment is added to Myy of each check between the two bracing
                        ' positions, using the same simply supported formula as above. Positions
                        ' 0, 3, 5, 10 with a load of 1 at 3 span 0 to 10 and give 2.1 at 3 and 1.5
                        ' at 5.
                        Dim MyP1 As Double = st.MySupport.FxST(i2) * Math.Sin(DeltaAngleList(I))
                        Dim Lp As Double = D_Lmax(INN) - D_Lmax(IPP)
                        Dim L1 As Double = D_Lmax(I) - D_Lmax(IPP)
                        Dim L2 As Double = Lp - L1
                        For K = IPP + 1 To INN - 1
                            Dim i3 As Double = D_Lmax(K) - D_Lmax(IPP)
                            Dim Myxx As Double
                            If i3 <= L1 Then
                                Myxx = MyP1 * i3 * L2 / Lp
                            Else
                                Myxx = MyP1 * (Lp - i3) * L1 / Lp
                            End If
                            AddBeamLoadMyy(MyL(K - 1), Myxx)

                        Next

                    End If

                Next

            End If

        End Sub
        ''' <summary>
        ''' ByRef lets VB copy the updated value back when the argument is a list element, so the
        ''' change reaches the list even if BeamLoad is a value type.
        ''' </summary>
        Public Sub AddBeamLoadMyy(ByRef myL As BeamLoad, ByRef Myy1 As Double)
            myL.Myy += Myy1
        End Sub
        ''' <summary>
        ''' Walks back from i, skipping entries at i's own rounded position, and returns the first
        ''' earlier index whose position occurs more than once; returns 0, the strut start, when
        ''' there is none. Positions 0, 2, 2, 5 with i 3 give 2.
        ''' </summary>
        Public Function PreviousBasePosition(ByRef i As Integer, ByRef L As List(Of Double)) As Integer
            Dim Q1 As Double = L(i)
            For K = i - 1 To 1 Step -1
                If Math.Round(L(K), 2) = Math.Round(Q1, 2) Then
                Else
                    Dim S1 As New List(Of Integer)

                    S1 = ListSameValueIndexes(L, L(K), 2)
                    If S1.Count > 1 Then
                        Return K
                    End If
                End If
            Next
            Return (0)
        End Function
        ''' <summary>
        ''' Mirror of PreviousBasePosition toward the end: the search stops before the last entry
        ''' and returns L.Count − 1, the far end, when no repeated position follows.
        ''' </summary>
        Public Function NextBasePosition(ByRef i As Integer, ByRef L As List(Of Double)) As Integer
            Dim Q1 As Double = L(i)
            For K = i + 1 To L.Count - 2
                If Math.Round(L(K), 2) = Math.Round(Q1, 2) Then
                Else
                    Dim S1 As New List(Of Integer)

                    S1 = ListSameValueIndexes(L, L(K), 2)
                    If S1.Count > 1 Then
                        Return K
                    End If
                End If
            Next
            Return (L.Count - 1)
        End Function
        ''' <summary>
        ''' Cb, CmX, CmY, Kx and Ky are set to 1 with weight excluded; Lb and Ly take the segment
        ''' length and Lx the full length. AnB becomes 90 only for section type 0 when the
        ''' referenced project strut's beam is type 0, 2 or 3 and flagged flat.
        ''' </summary>
        Public Function SetBasicBeamCheck(ByRef Lfree As Double, ByRef Ltot As Double, ByRef P3 As Project3D_Deep) As Beam_Check
            Dim bm As New Beam_Check
            Dim L22 As Double = Lfree
            bm.AnA = 0
            bm.AnB = 0
            bm.Cb = 1
            bm.CmX = 1
            bm.CmY = 1
            bm.Kx = 1
            bm.Ky = 1
            bm.Lb = L22
            bm.Lx = Ltot
            bm.Ly = L22
            bm.Ltotal = Ltot
            bm.UseAngleA = True
            bm.IncludeWeight = False
            Select Case StrutSectionType
                Case 0
                    ' P3.Struts is indexed by SP_Index, so that index must be valid whenever the
                    ' section type is 0.
                    Dim st As Strut = P3.Struts(Me.SP_Index)
                    'here check strut Type
                    If st.BM.Type = 0 Or st.BM.Type = 3 Or st.BM.Type = 2 Then
                        If st.BM.IsFlat = True Then
                            bm.AnB = 90
                        Else
                            bm.AnB = 0
                        End If
                    Else
                        bm.AnB = 0
                    End If
                Case 1
                    bm.AnB = 0
                Case 2
                    bm.AnB = 0

            End Select
            Return bm
        End Function

        ''' <summary>
        ''' Returns the start and end vertical reactions: half this strut's weight at each end plus,
        ''' for each active type 2 splay attached by its end tag strictly inside the span, half its
        ''' weight split by lever rule. With L 10 and a splay weight of 6 at 4, its half of 3 splits
        ''' as 1.8 to the start and 1.2 to the end. Type 3 splays are not counted here, and
        ''' Return_Weight is used rather than the force-unit variant.
        ''' </summary>
        Public Function VerticalReactionAtEnds(ByRef MyN1 As Integer, ByRef SL As List(Of Strut3DD), ByRef NN As List(Of NODE), ByRef MyI As ProjectInformation,
                                              ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef P3 As Project3D_Deep) As List(Of Double)

            Dim i1 As Integer = Math.Min(MyN1, Me.IsActive.GetUpperBound(0))
            Dim i2 As Integer

            Dim D_Lmax As New List(Of Double)
            Dim SindexLint As New List(Of Integer)
            Dim ii As Integer = -1

            Dim N1 As New NODE(False)
            Dim N2 As New NODE(False)
            Dim T As Double
            Dim H As Double
            SetStartAndEndNodes(N1, N2, NN, T, H, WP, WLS, False, P3, False, False)

            Dim alphaAll As Double = FindAnglefromX(N1, N2)
            Dim DistPLan As Double = Node_DistancePlan(N1, N2)
            Dim DeltaAngleList As New List(Of Double)
            Dim Rza As Double = 0
            Dim Rzb As Double = 0
            D_Lmax.Add(0)
            DeltaAngleList.Add(0)
            SindexLint.Add(-1)
            'this lenght must be updated with current support !!
            Me.MySupport.Lfree = DistPLan
            For Each st As Strut3DD In SL

                ii = ii + 1
                i2 = Math.Min(i1, st.IsActive.GetUpperBound(0))
                If st.IsActive(i2) = True Then
                    If st.GENERALTYPE = 2 Then
                        If st.EndConnectionItemTag = Me.Tag Then
                            Dim d_LMax1 As Double
                            If st.OffsetFromEnd = True Then
                                d_LMax1 = DistPLan - st.OFFset2
                            Else
                                d_LMax1 = st.OFFset2
                            End If
                            If d_LMax1 > 0 And d_LMax1 < DistPLan Then
                                SindexLint.Add(ii)
                                D_Lmax.Add(d_LMax1)

                                Dim N11 As New NODE(False)
                                Dim N22 As New NODE(False)
                                st.SetStartAndEndNodes(N11, N22, NN, T, H, WP, WLS, False, P3, False, False)
                                Rza += 0.5 * st.Return_Weight(P3) * (DistPLan - d_LMax1) / DistPLan
                                Rzb += 0.5 * st.Return_Weight(P3) * (d_LMax1) / DistPLan
                            End If
                        End If
                    End If

                End If
            Next
            Dim W1 As Double = Me.Return_Weight(P3) / 2
            Rza += W1
            Rzb += W1
            Dim ReactionV As New List(Of Double)
            ReactionV.Add(Rza)
            ReactionV.Add(Rzb)
            Return ReactionV
        End Function


        ''' <summary>
        ''' True only when the support holds a FEM result array reaching stage MyN with point
        ''' coordinates present; the FEM methods below index FEMres(MyN).x directly without these
        ''' tests.
        ''' </summary>
        Public Function Has3FEMresults(ByRef MyN As Integer) As Boolean

            If Me.MySupport Is Nothing Then
                Has3FEMresults = False
                Exit Function
            End If
            If Me.MySupport.FEMres Is Nothing Then
                Has3FEMresults = False
                Exit Function
            End If
            Dim i1 As Integer = Me.MySupport.FEMres.GetUpperBound(0)
            If i1 < 0 Then
                Has3FEMresults = False
                Exit Function
            End If

            If i1 < MyN Then
                Return False
            End If
            If Me.MySupport.FEMres(MyN).x Is Nothing Then
                Has3FEMresults = False
                Exit Function
            End If


            Has3FEMresults = True

        End Function

        ''' <summary>
        ''' Builds one check per FEM output point. Each point's straight distance from the first
        ''' point locates it in the length sequences lx1 and ly1 filled by Calculator3D, and that
        ''' interval's length becomes Lx or Ly. With lx1 0, 2, 5, a point at 3 gives index 1 and Lx
        ''' 3.
        ''' </summary>
        Public Function SetBeamChecksFor3DFEM(ByRef P3 As Project3D_Deep, ByRef indx As Integer, ByRef MyN As Integer) As List(Of Beam_Check)
            Dim myCounter As New List(Of Beam_Check)

            Dim lx1 As New List(Of Double)
            Dim ly1 As New List(Of Double)
            Dim FR1 As supportElement_FEMresults
            Call Calculator3D.SetUnbracedLengthsForStrut3D(Me, P3, indx, MyN, lx1, ly1)

            FR1 = Me.MySupport.FEMres(MyN)
            For I = 0 To FR1.x.GetUpperBound(0)
                Dim TOTALLENGTH As Double = Math.Sqrt((FR1.x(I) - FR1.x(0)) ^ 2 + (FR1.y(I) - FR1.y(0)) ^ 2 + (FR1.z(I) - FR1.z(0)) ^ 2)
                Dim Lindex_x As Integer
                Dim Lindex_y As Integer

                Lindex_x = LengthSequenceFindIndex(lx1, TOTALLENGTH)
                Lindex_y = LengthSequenceFindIndex(ly1, TOTALLENGTH)
                Dim bm1 As New Beam_Check
                bm1.Kx = 1.0
                bm1.Ky = 1.0
                bm1.Lx = GetNetLengthSequence(lx1, Lindex_x)
                bm1.Ly = GetNetLengthSequence(ly1, Lindex_y)
                ' Without a y interval length, Lx is used; Ltotal is the larger of the two and Lb
                ' follows Ly.
                If bm1.Ly = 0 Then bm1.Ly = bm1.Lx
                bm1.Ltotal = Math.Max(bm1.Lx, bm1.Ly)
                bm1.Lb = bm1.Ly
                bm1.Cb = 1
                bm1.CmX = 1
                bm1.CmY = 1
                bm1.IncludeWeight = False
                myCounter.Add(bm1)
            Next
            ' For GENERALTYPE 4 the three lengths are doubled while Ltotal keeps its value;
            ' assigning bm1 back keeps the change if Beam_Check is a value type.
            If Me.GENERALTYPE = 4 Then
                For iB = 0 To myCounter.Count - 1
                    Dim bm1 As Beam_Check = myCounter(iB)
                    bm1.Lx *= 2.0
                    bm1.Ly *= 2.0
                    bm1.Lb *= 2.0
                    myCounter(iB) = bm1
                Next
            End If


            Return myCounter
        End Function
        ''' <summary>
        ''' One load per FEM output point, index-aligned with SetBeamChecksFor3DFEM since both loop
        ''' over the same x array. With the flag False, moments, shears and axial force come from
        ''' the per-point arrays Mb, MbY, Qb, QbY and Nb.
        ''' </summary>
        Public Function SetBeamLoadsFor3DFEM(ByRef P3 As Project3D_Deep, ByRef Indx As Integer, ByRef MyN As Integer) As List(Of BeamLoad)
            Dim FR1 As supportElement_FEMresults
            FR1 = Me.MySupport.FEMres(MyN)
            Dim myCounter As New List(Of BeamLoad)
            Dim bFEMLoades As Boolean = False
            If bFEMLoades = False Then
                For I = 0 To FR1.x.GetUpperBound(0)
                    Dim bl1 As New BeamLoad()
                    bl1.Mx = FR1.Mb(I)
                    bl1.Myy = FR1.MbY(I)
                    bl1.Vx = FR1.Qb(I)
                    bl1.Vy = FR1.QbY(I)
                    bl1.P = FR1.Nb(I)
                    myCounter.Add(bl1)
                Next
            Else
                For I = 0 To FR1.x_fem.GetUpperBound(0)
                    Dim bl1 As New BeamLoad()
                    bl1.Mx = FR1.Mb_fem(I)
                    bl1.Myy = FR1.Mby_fem(I)
                    bl1.Vx = FR1.Qb_fem(I)
                    bl1.Vy = FR1.Qby_fem(I)
                    bl1.P = FR1.Nb_fem(I)
                    myCounter.Add(bl1)
                Next
            End If

            Return myCounter
        End Function
        ''' <summary>
        ''' Expects an ascending list with at least one entry. Returns the last index when L1 lies
        ''' past the last value, otherwise the highest earlier index whose value is at most L1, or
        ''' 0. For 0, 2, 5 the value 6 gives 2, 5 gives 1 and 1 gives 0.
        ''' </summary>
        Public Function LengthSequenceFindIndex(ByRef L As List(Of Double), ByRef L1 As Double) As Integer
            Dim i1 As Integer = L.Count - 1
            If L1 > L(i1) Then Return i1
            For I = i1 - 1 To 0 Step -1
                If L1 >= L(I) Then Return I

            Next
            Return 0
        End Function
        ''' <summary>
        ''' Length of the interval starting at i1, clamped to the first and last intervals; fewer
        ''' than two values give 0. For 0, 2, 5, index 2 gives the last interval, 3.
        ''' </summary>
        Public Function GetNetLengthSequence(ByRef L As List(Of Double), ByRef i1 As Integer) As Double
            Dim i2 As Integer = L.Count - 1
            If i2 <= 0 Then Return 0
            If i1 <= 0 Then Return L(1) - L(0)
            If i1 >= i2 Then Return L(i2) - L(i2 - 1)
            Return L(i1 + 1) - L(i1)

        End Function


        ''' <summary>
        ''' Fills S with 5 rows and one column per stage, preceded by two header columns when
        ''' OptHeaderB is set. Three stages with a header give S(4, 4) with stage 0 in column 2.
        ''' Inactive stages show "-" in rows 1 to 4, and a missing moment array shows "NC".
        ''' </summary>
        Public Sub GenerateSummaryTable(ByRef S As String(,), ByRef OptHeaderB As Boolean, ByRef MyI As ProjectInformation)
            Dim i1 As Integer = Me.IsActive.GetUpperBound(0)
            Dim i2 As Integer
            Dim j1 As Integer
            If OptHeaderB = True Then
                j1 = 2

            End If


            ReDim S(4, i1 + j1)
            If OptHeaderB = True Then
                i2 = 0
                S(0, i2) = "Stage"
                S(1, i2) = "Length"
                S(2, i2) = "Axial force"
                S(3, i2) = "Moment"
                S(4, i2) = "RAT"
                i2 = 1
                S(0, i2) = "Number"
                S(1, i2) = "(" & MyI.UnitL & ")"
                S(2, i2) = "(" & MyI.UnitF & ")"
                S(3, i2) = "(" & MyI.UnitM & ")"
                S(4, i2) = "-"

            End If
            For I = 0 To i1
                i2 = I + j1
                S(0, i2) = "Stage " & I
                If Me.IsActive(I) = True Then
                    ' Every active stage reports the same Lfree, the value last written by the
                    ' splay methods.
                    S(1, i2) = Math.Round(Me.MySupport.Lfree, 3)
                    S(2, i2) = Math.Round(Me.MySupport.Fx(I), MyI.RoundF)

                    If Not Me.MySupport.M Is Nothing Then
                        S(3, i2) = Math.Round(Me.MySupport.M(I), MyI.RoundM)
                    Else
                        S(3, i2) = "NC"
                    End If
                    S(4, i2) = Math.Round(Me.MySupport.StressCheck(I), 3)
                Else
                    For J = 1 To S.GetUpperBound(0)
                        S(J, i2) = "-"
                    Next

                End If
            Next
        End Sub


    End Class

End Module
End Namespace
