' Keeps cross-references between 3D project items consistent when lists are renumbered or
' reordered. The Examine_ functions take arrays where position i holds an item's old number,
' rewrite a stored reference to its new position, and return True when a reference finds no match.
' The tag and index methods convert between integer positions in WaleSegments or Perimeters3D and
' the string tags of the referenced items. Writing tags from current indexes lets
' ReturnIndexFromTag recover the right positions after the lists change. Struts, anchors,
' wale-to-wale links, surfaces and wall perimeters all follow this pattern, with connection types
' deciding which ends are handled.
Imports Newtonsoft
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_Surfaces3D
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_DXF
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.OpenGL_GIS_UC
Imports DEEPEX2014.MOD_PolyBoolean3D
Imports DEEPEX2014.MOD_Perimeters3D
Imports OpenTK
Imports DEEPEX2014.MOD_3D_Project
Imports Clipper2Lib
Imports MathNet.Numerics
Imports MathNet
Imports DEEPEX2014.MOD_Slabs3D
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_WallPerimeters

Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Deep


        ''' <summary>
        ''' Remaps a wale segment's stored references from old numbering to new positions. It
        ''' returns False when every reference it checks is found and True when one has no match.
        ''' Wall-segment wales remap only WP_Index; all other wales remap their start and end node
        ''' references.
        ''' </summary>
        Public Shared Function Examine_WaleSegment3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WL As WaleSegment, ByRef iOriginal As Integer(),
                                               ByRef iOriginalV As Integer(), ByRef iWallPerOriginal As Integer(), ByRef WP As List(Of WallPerimeter)) As Boolean

            Dim r As Boolean = True
            Dim NNC As Integer = -1
            Dim c1 As Integer
            Dim c3 As Integer
            Dim anint As Integer()
            Try
                NNC = NN.Count - 1
            Catch

            End Try
            Dim NVC As Integer = -1
            Try
                NVC = NV.Count - 1
            Catch

            End Try

            ' For example, iWallPerOriginal = {5, 2, 8} with WP_Index = 2 sets WP_Index to 1 and
            ' returns False; no match returns True. If the lookup throws, control falls through to
            ' the node search below.
            If WL.UseWallSegment Then
                Try


                    For c1 = 0 To iWallPerOriginal.GetUpperBound(0)
                        If WL.WP_Index = iWallPerOriginal(c1) Then
                            WL.WP_Index = c1
                            r = False
                            Return r
                        End If
                    Next
                    r = True
                    Return r
                Catch ex As Exception

                End Try

            End If

            Try
                Dim k As Integer = -1

                Try
                    c3 = iOriginal.GetUpperBound(0)
                    ' Linear search for the old node number WL.N1; for example, iOriginal = {4, 7,
                    ' 9} with N1 = 7 sets StartPT.N1 to 1.
                    For i = 0 To c3
                        If iOriginal(i) = WL.N1 Then    'find P1

                            WL.StartPT.N1 = i
                            GoTo p2
                        End If
                    Next

                    ' No start match: k becomes 0 and the end-node search is skipped, so the
                    ' result is True.
                    k += 1
                    ReDim Preserve anint(k)
                    anint(k) = c1
                    GoTo loopend

                Catch ex As Exception

                End Try
p2:
                Try
                    c3 = iOriginal.GetUpperBound(0)
                    For i = 0 To c3
                        If iOriginal(i) = WL.N2 Then    'find P2

                            WL.EndPT.N1 = i
                            GoTo loopend
                        End If
                    Next
                    ' No end match: k becomes 0, which gives a True result below.
                    k += 1
                    ReDim Preserve anint(k)
                    anint(k) = c1
                Catch ex As Exception

                End Try
loopend:
                ' k stays -1 only when no search recorded a miss, giving False.
                If k >= 0 Then
                    r = True
                Else
                    r = False

                End If
            Catch ex As Exception
                ' Any other error reports the segment as unmatched.
                r = True
            End Try

            Return r

        End Function

#Region "Crossize walers indexes tags and walerindex"


        ''' <summary>
        ''' With OptSetOnlyEmpty, only struts missing at least one of WL1_TAG or WL2_TAG are
        ''' refreshed, and both of their tags are then rewritten from the indexes.
        ''' </summary>
        Public Sub SetStrut3DWaleTagsFromIndexes(ByRef L As List(Of Strut3DD), OptSetOnlyEmpty As Boolean)

            If OptSetOnlyEmpty Then
                For Each s In L
                    If s.WL1_TAG = "" Or s.WL2_TAG = "" Then SetStrut3DWaleTagsFromIndexes(s)
                Next
            Else
                For Each s In L
                    SetStrut3DWaleTagsFromIndexes(s)
                Next
            End If


        End Sub

        Public Sub SetStrut3DWaleTagsFromIndexes(ByRef s As Strut3DD)

            Try
                ' Types 0, 1, 2 and 4 may attach N1 to a wale, and all other types get an empty
                ' tag. When UseWaleN1 is False the existing tag is kept. An out-of-range WL1_Index
                ' throws, and the catch clears the tag.
                If s.GENERALTYPE < 3 Or s.GENERALTYPE = 4 Then
                    If s.UseWaleN1 Then s.WL1_TAG = WaleSegments.Item(s.WL1_Index).Tag
                Else
                    s.WL1_TAG = ""
                End If
            Catch
                s.WL1_TAG = ""

            End Try

            Try
                ' Only type 0 attaches N2 to a wale; otherwise the same rules apply as for N1.
                If s.GENERALTYPE = 0 Then
                    If s.UseWaleN2 Then s.WL2_TAG = WaleSegments.Item(s.WL2_Index).Tag
                Else
                    s.WL2_TAG = ""

                End If
            Catch
                s.WL2_TAG = ""
            End Try
        End Sub
        Public Sub SetStrut3DwalerIndexFromTags(ByRef L As List(Of Strut3DD)) 'get indexes find the bracing line strut is connected at

            For Each s In L
                SetStrut3DwalerIndexFromTags(s)
            Next
        End Sub

        Public Sub SetStrut3DwalerIndexFromTags(ByRef s As Strut3DD) 'get indexes find the bracing line strut is connected at
            Dim k As Integer

            Try    ' N1

                ' Types 0, 1, 2 and 4 can connect N1 to a wale.
                If s.GENERALTYPE < 3 Or s.GENERALTYPE = 4 Then
                    If s.UseWaleN1 Then
                        ' Resolves the tag against WaleSegments; if the lookup throws, WL1_Index
                        ' becomes -1.
                        k = WaleSegment.ReturnIndexFromTag(WaleSegments, s.WL1_TAG)
                        s.WL1_Index = k
                    End If
                End If
            Catch
                s.WL1_Index = -1
            End Try
            Try    ' N2
                ' Only type 0 resolves N2; a throwing lookup here leaves WL2_Index unchanged,
                ' unlike N1.
                If s.GENERALTYPE = 0 Then
                    If s.UseWaleN2 Then
                        k = WaleSegment.ReturnIndexFromTag(WaleSegments, s.WL2_TAG)
                        s.WL2_Index = k
                    End If
                End If
            Catch

            End Try
        End Sub


        Public Sub CheckStrutsTagsForDifferentWalerIndex()

            For Each s In Struts3D
                CheckStrutTagsForDifferentWalerIndex(s)
            Next
        End Sub

        ''' <summary>
        ''' When a strut's stored index and the index its tag resolves to disagree, the index wins
        ''' and the tag is rewritten from it. A negative index leaves the tag untouched. Type 3
        ''' struts are skipped.
        ''' </summary>
        Public Sub CheckStrutTagsForDifferentWalerIndex(ByRef s As Strut3DD)

            If s.GENERALTYPE = 3 Then Exit Sub

            Dim indexS As Integer
            Dim indexT As Integer
            Try

                If s.UseWaleN1 Then
                    indexS = s.WL1_Index
                    indexT = WaleSegment.ReturnIndexFromTag(WaleSegments, s.WL1_TAG)

                    If indexS <> indexT Then
                        If indexS >= 0 Then s.WL1_TAG = WaleSegments.Item(indexS).Tag

                    End If
                End If
            Catch

            End Try

            Try
                ' Type 2 stops after N1, while types 0, 1 and 4 also check N2 here.
                ' SetStrut3DWaleTagsFromIndexes writes WL2_TAG only for type 0.
                If s.GENERALTYPE = 2 Then Exit Sub
                If s.UseWaleN2 Then
                    indexS = s.WL2_Index
                    indexT = WaleSegment.ReturnIndexFromTag(WaleSegments, s.WL2_TAG)
                    If indexS <> indexT Then
                        If indexS >= 0 Then s.WL2_TAG = WaleSegments.Item(indexS).Tag
                    End If
                End If

            Catch

            End Try

        End Sub
        ''' <summary>
        ''' Rewrites every tag from the current indexes for struts, wale-to-wale links and anchors,
        ''' not only the empty ones.
        ''' </summary>
        Public Sub SetStrutAnchor3DTagsFromIndexes()

            SetStrut3DWaleTagsFromIndexes(Struts3D, False)
            SetWaleSegmentConnectedTagsFromIndexes(WaleSegments, False)
            SetAnchor3DtagsFromIndexes(Anchors3D, False)

        End Sub
        ''' <summary>
        ''' Resolves indexes from tags for struts and anchors only; wale-to-wale links are resolved
        ''' by SetWaleSegmentIndexesFromTags.
        ''' </summary>
        Public Sub SetStrutAnchorIndexesFromTags()

            SetStrut3DwalerIndexFromTags(Struts3D)
            SetAnchor3DWalerindexesFromTags(Anchors3D, False)

        End Sub

        ''' <summary>
        ''' Tags are looked up in the class's WaleSegments list, whichever list is passed as L.
        ''' </summary>
        Public Sub SetWaleSegmentConnectedTagsFromIndexes(ByRef L As List(Of WaleSegment), OptSetOnlyEmpty As Boolean)

            If OptSetOnlyEmpty Then
                For Each s In L
                    If s.StartWalerTag = "" Or s.EndWalerTag = "" Then SetWaleSegmentConnectedTagsFromIndexes(s)
                Next
            Else
                For Each s In L
                    SetWaleSegmentConnectedTagsFromIndexes(s)
                Next
            End If

        End Sub
        Public Sub SetWaleSegmentConnectedTagsFromIndexes(ByRef w As WaleSegment)

            ' A valid start index copies that wale's tag. An out-of-range index resets the link to
            ' index -1 and an empty tag, and a negative index only clears the tag.
            If w.StartWalerIndex >= 0 Then
                Try
                    w.StartWalerTag = WaleSegments.Item(w.StartWalerIndex).Tag
                Catch
                    w.StartWalerIndex = -1
                    w.StartWalerTag = ""
                End Try
            Else
                w.StartWalerTag = ""
            End If

            If w.EndWalerIndex >= 0 Then
                Try
                    w.EndWalerTag = WaleSegments.Item(w.EndWalerIndex).Tag
                Catch
                    w.EndWalerIndex = -1
                    w.EndWalerTag = ""
                End Try
            Else
                w.EndWalerTag = ""
            End If

        End Sub

        ''' <summary>
        ''' must be called after indexes to walers have been selected
        ''' </summary>
        Public Sub SetWaleSegmentIndexesFromTags(ByRef L As List(Of WaleSegment), optSetOnlyEmpty As Boolean)

            If optSetOnlyEmpty Then
                For Each s In L
                    If s.StartWalerTag = "" Or s.EndWalerTag = "" Then SetWaleSegmentIndexesFromTags(s)
                Next
            Else
                For Each s In L
                    SetWaleSegmentIndexesFromTags(s)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Cancels start or end extensions that point at the wale carrying tagToMatch: the
        ''' extension type returns to 0 and the target tag becomes "-1". Extensions whose type is 0
        ''' or less are not examined.
        ''' </summary>
        Public Sub DisconnectExtendedWalersMatchedToWaleTag(ByRef L As List(Of WaleSegment), ByRef tagToMatch As String)

            If L.Count = 0 Then Exit Sub

            For Each w In L

                If w.ExtendWalerStartType > 0 Then
                    If w.ExtendStartToWalerTag = tagToMatch Then
                        w.ExtendWalerStartType = 0
                        w.ExtendStartToWalerTag = "-1"
                    End If
                End If
                If w.ExtendWalerEndType > 0 Then
                    If w.ExtendEndToWalerTag = tagToMatch Then
                        w.ExtendWalerEndType = 0
                        w.ExtendEndToWalerTag = "-1"
                    End If
                End If

            Next

        End Sub

        ''' <summary>
        ''' must be called after indexes to walers have been selected
        ''' </summary>
        Public Sub SetWaleSegmentIndexesFromTags(ByRef w As WaleSegment)

            Dim NewIndex As Integer

            ' A resolved tag sets the index. An unresolved tag is cleared and turns a non-negative
            ' index into -1, while an index that is already negative stays as it was.
            NewIndex = MOD_Wales3D.WaleSegment.ReturnIndexFromTag(WaleSegments, w.StartWalerTag)
            If NewIndex >= 0 Then
                w.StartWalerIndex = NewIndex
            Else
                If w.StartWalerIndex >= 0 Then w.StartWalerIndex = -1
                w.StartWalerTag = ""

            End If

            NewIndex = MOD_Wales3D.WaleSegment.ReturnIndexFromTag(WaleSegments, w.EndWalerTag)
            If NewIndex >= 0 Then
                w.EndWalerIndex = NewIndex
            Else
                If w.EndWalerIndex >= 0 Then w.EndWalerIndex = -1
                w.EndWalerTag = ""

            End If

        End Sub
        ''' <summary>
        ''' In both modes, anchors without a Tag first receive one from
        ''' Project3D.CounterNextAnchor3D before their wale tags are written.
        ''' </summary>
        Public Sub SetAnchor3DtagsFromIndexes(ByRef L As List(Of Anchor3D), OptSetOnlyEmpty As Boolean)

            If OptSetOnlyEmpty Then
                For Each s In L
                    If s.Tag = "" Then s.SetTag(Project3D.CounterNextAnchor3D)
                    If s.StartWalerTag = "" Or s.EndWalerTag = "" Then SetAnchor3DtagsFromIndexes(s)
                Next
            Else
                For Each s In L
                    If s.Tag = "" Then s.SetTag(Project3D.CounterNextAnchor3D)
                    SetAnchor3DtagsFromIndexes(s)
                Next
            End If

        End Sub

        Public Sub SetAnchor3DtagsFromIndexes(ByRef a As Anchor3D)

            ' Only connection type 1 without a bracing-line connection takes a wale tag from
            ' WS_Index1. Bracing-line connections, other types and out-of-range indexes all leave
            ' the tag empty.
            Select Case a.ConnectedAtStartType
                Case 1

                    If Not a.ConnectToBracingLineStart() Then
                        Try
                            a.StartWalerTag = WaleSegments.Item(a.WS_Index1).Tag
                        Catch ex As Exception
                            a.StartWalerTag = ""

                        End Try
                    Else

                        a.StartWalerTag = ""

                    End If
                Case Else
                    a.StartWalerTag = ""
            End Select

            ' The end side follows the same rules, using WS_Index2.
            Select Case a.ConnectedAtEndType
                Case 1
                    If Not a.ConnectToBracingLineEND Then
                        Try
                            a.EndWalerTag = WaleSegments.Item(a.WS_Index2).Tag
                        Catch ex As Exception
                            a.EndWalerTag = ""

                        End Try
                    Else

                        a.EndWalerTag = ""

                    End If
                Case Else
                    a.EndWalerTag = ""
            End Select
        End Sub
        Public Sub SetAnchor3DWalerindexesFromTags(ByRef L As List(Of Anchor3D), OptSetOnlyEmpty As Boolean)


            If OptSetOnlyEmpty Then
                For Each s In L
                    If s.StartWalerTag = "" Or s.EndWalerTag = "" Then SetAnchor3DWalerindexesFromTags(s)
                Next
            Else
                For Each s In L
                    SetAnchor3DWalerindexesFromTags(s)
                Next
            End If


        End Sub

        Public Sub SetAnchor3DWalerindexesFromTags(ByRef a As Anchor3D)
            Dim i As Integer

            ' Type 1 resolves the index from the tag and every other type sets -1; the
            ' bracing-line flag is not consulted here.
            Select Case a.ConnectedAtStartType
                Case 1
                    i = WaleSegment.ReturnIndexFromTag(WaleSegments, a.StartWalerTag)
                    a.WS_Index1 = i
                Case Else
                    a.WS_Index1 = -1
            End Select

            Select Case a.ConnectedAtEndType
                Case 1
                    i = WaleSegment.ReturnIndexFromTag(WaleSegments, a.EndWalerTag)
                    a.WS_Index2 = i
                Case Else
                    a.WS_Index2 = -1
            End Select

        End Sub

#End Region

        ''' <summary>
        ''' Fills PerimeterTag only for surfaces that use a perimeter, have no tag yet and hold an
        ''' in-range iPER; iPER itself is not changed.
        ''' </summary>
        Public Sub SetMissingSurfaceTagsAndIndexes(ByRef L As List(Of Surface3D))

            For Each s In L
                If s.PerimeterTag = "" Then
                    If s.UsePerimeter And s.iPER >= 0 Then
                        If s.iPER <= Perimeters3D.Count - 1 Then s.PerimeterTag = Perimeters3D(s.iPER).TAG
                    End If
                End If
            Next


        End Sub
        Public Sub SetSurfaceIndexesFromTags(ByRef L As List(Of Surface3D))

            For Each s In L
                ' iPER is overwritten for every surface, whether or not UsePerimeter is set.
                s.iPER = Perimeter3D.ReturnIndexFromTag(Perimeters3D, s.PerimeterTag)
            Next
        End Sub


        ''' <summary>
        ''' Water surfaces, ground surfaces and wall perimeters are all re-resolved against
        ''' Perimeters3D.
        ''' </summary>
        Public Sub SetItemPerimeterIndexesFromTags()

            SetSurfaceIndexesFromTags(Water3D)
            SetSurfaceIndexesFromTags(Surfaces3D)
            SetWallPerimeterIndexesFromTags()
        End Sub


        Public Sub SetWallPerimeterTagFromIndex()

            For Each s In WallPerimeters
                If s.UsePerimeterOnly Then
                    If s.PerimeterTag = "" Then
                        ' Both bounds of PER_Index are checked before Perimeters3D is indexed.
                        If s.PER_Index <= Perimeters3D.Count - 1 And s.PER_Index >= 0 Then s.PerimeterTag = Perimeters3D(s.PER_Index).TAG
                    End If
                End If
            Next

        End Sub
        Public Sub SetWallPerimeterIndexesFromTags()

            For Each s In WallPerimeters
                ' Every wall perimeter is resolved, whether or not UsePerimeterOnly is set.
                s.PER_Index = Perimeter3D.ReturnIndexFromTag(Perimeters3D, s.PerimeterTag)
            Next

        End Sub

        ''' <summary>
        ''' Remaps each perimeter point's node reference to its new position and deletes points
        ''' whose old number has no match. Variable points (IsVAR) search iOriginalV and all others
        ''' search iOriginal. Returns False once the pass completes and True if it throws.
        ''' </summary>
        Public Shared Function Examine_Perimeter3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef PER As Perimeter3D, ByRef iOriginal As Integer(), ByRef iOriginalV As Integer()) As Boolean
            Dim r As Boolean = True
            Dim NNC As Integer = -1
            Dim c1 As Integer
            Dim c2 As Integer
            Dim c3 As Integer
            Dim anint As Integer()

            Try
                NNC = NN.Count - 1
            Catch

            End Try
            Dim NVC As Integer = -1
            Try
                NVC = NV.Count - 1
            Catch

            End Try

            Try
                c3 = PER.PTS.Count - 1
                Dim k As Integer = -1

                For c1 = 0 To c3

                    If Not PER.IsVAR(c1) Then
                        Try


                            ' If the array is missing, the throw is caught here, and the point is
                            ' neither remapped nor removed.
                            c2 = iOriginal.GetUpperBound(0)
                            For i = 0 To c2
                                ' A match stores the new position and jumps to gettoend, which
                                ' moves on to the next point.
                                If iOriginal(i) = PER.N1(c1) Then    'find P1
                                    PER.PTS(c1).N1 = i
                                    GoTo gettoend
                                End If
                            Next
                            ' Positions of unmatched points collect in anint in ascending order.
                            k += 1
                            ReDim Preserve anint(k)
                            anint(k) = c1

                        Catch ex As Exception

                        End Try
                    Else
                        Try
                            c2 = iOriginalV.GetUpperBound(0)
                            For i = 0 To c2
                                If iOriginalV(i) = PER.N1(c1) Then    'find P1
                                    PER.PTS(c1).N1 = i
                                    GoTo gettoend
                                End If
                            Next
                            k += 1
                            ReDim Preserve anint(k)
                            anint(k) = c1

                        Catch ex As Exception

                        End Try

                    End If

gettoend:
                Next
                ' Points are removed from the highest position down so that earlier removals don't
                ' shift positions still waiting. For example, with four points where 1 and 3 are
                ' unmatched, 3 is removed and then 1, leaving old points 0 and 2. When k is -1,
                ' nothing is removed.
                For c2 = k To 0 Step -1
                    PER.PTS.RemoveAt(anint(c2))
                Next
                ' The result is False even when points were deleted.
                r = False
            Catch ex As Exception
                r = True
            End Try

            Return r

        End Function


        ''' <summary>
        ''' Remaps a slab's reference to its new position. Perimeter-type slabs remap PER_Index
        ''' through iPerOriginal, and every other type remaps SUR_Index through iSurOriginal.
        ''' Returns False on a match and True when there is no match or the array is missing.
        ''' </summary>
        Public Shared Function Examine_Slab3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef A3D As Slab3D, ByRef iOriginal As Integer(),
                                               ByRef iOriginalV As Integer(), ByRef iPerOriginal As Integer(), ByRef iSurOriginal As Integer()) As Boolean
            Dim r As Boolean = True
            Dim NNC As Integer = -1
            Dim c1 As Integer
            Dim c2 As Integer
            Dim c3 As Integer
            Try
                NNC = NN.Count - 1
            Catch

            End Try
            Dim NVC As Integer = -1
            Try
                NVC = NV.Count - 1
            Catch

            End Try

            If A3D.Type = Excav3DType.Perimeter Then

                Try


                    ' For example, iPerOriginal = {3, 0, 6} with PER_Index = 6 sets PER_Index to
                    ' 2.
                    For i = 0 To iPerOriginal.GetUpperBound(0)
                        If A3D.PER_Index = iPerOriginal(i) Then
                            A3D.PER_Index = i
                            r = False
                            Return r
                        End If
                    Next
                    r = True

                Catch ex As Exception
                    r = True

                End Try

            Else

                Try


                    ' Same position lookup for surface-based slabs; an unmatched SUR_Index is left
                    ' unchanged and reported by a True result.
                    For i = 0 To iSurOriginal.GetUpperBound(0)
                        If A3D.SUR_Index = iSurOriginal(i) Then
                            A3D.SUR_Index = i
                            r = False
                            Return r
                        End If
                    Next
                    r = True

                Catch ex As Exception
                    r = True

                End Try

            End If

            Return r
        End Function

    End Class

End Module
End Namespace
