' Keeps a 3D excavation project's cross-referenced lists consistent after edits. It rebuilds or
' re-indexes wall perimeter segments after nodes are renumbered, and rebuilds the sorted support
' elevations and the lowest support level per stage. It also handles deleting a 2D support level
' or a node by pruning and renumbering the dependent wale segments, struts, anchors and steel
' connections. Items refer to each other by list index and by tag, so after a removal indexes are
' looked up again from tags, and lists are walked from the end so RemoveAt does not shift items
' still to be visited.
Imports DEEPEX2014.MOD_Staging
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Slabs3D
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Perimeters3D

Imports DEEPEX2014.MOD_UpperLowerPressures
Imports DEEPEX2014.MOD_Loaders
Imports DEEPEX2014.MOD_3Dpressure
Imports DEEPEX2014.MOD_PressureArrows


Imports DEEPEX2014.MOD_DrawProjects
Imports DEEPEX2014.MOD_3D_View
Imports DEEPEX2014.MOD_3D_ProjectOutputs
Imports DEEPEX2014.MOD_StartendPoints

Imports System.Windows.Forms
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_BaseSelector
Imports DEEPEX2014.MOD_Board
Imports DEEPEX2014.MOD_Cylinder


Imports DEEPEX2014.MOD_SteelConnectionInstance
Imports DEEPEX2014.MOD_FrameStrut
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_JSON_3D


Namespace DEEPEX2014
Partial Module MOD_3D_Project


    Partial Public Class Project3D_Deep











        ''' <summary>
        ''' Returns True when the wall perimeter should be dropped and False when it survives.
        ''' iOriginal, iOriginalV and iPERoriginal map each new index to the index the item had
        ''' before renumbering. Segments whose nodes no longer exist are removed and the rest are
        ''' pointed at the new node positions.
        ''' </summary>
        Public Function Examine_WallPerimeter3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As WallPerimeter, ByRef PER As List(Of Perimeter3D), ByRef iOriginal() As Integer, ByRef iOriginalV() As Integer, _
                                                ByRef iPERoriginal() As Integer, ByRef P3 As Project3D_Deep) As Boolean

            'reads perimeter points...adds points to the wall perimeter segments
            Dim Bad() As Integer
            Dim iB As Integer
            Dim iP As Integer
            Dim N1 As Integer
            Dim N2 As Integer

            Dim b As Boolean
            b = True

            Try
                N1 = NN.Count - 1
            Catch ex As Exception

            End Try
            Try
                N2 = NV.Count - 1
            Catch ex As Exception

            End Try

            ' A perimeter-built wall is only looked up by its old perimeter index in iPERoriginal
            ' and then fully rebuilt from that perimeter; its segments are not checked one by one.
            If WP.UsePerimeterOnly Then 'fast update...this wall perimeter was created from another perimeter3D
                iB = WP.PER_Index
                For i As Integer = 0 To iPERoriginal.GetUpperBound(0)
                    If iB = iPERoriginal(i) Then
                        WP.PER_Index = i

                        WallPerimeterFromPerimeter3D(WP, PER(i), NN, NV, WP.DS_Index, WP.W_Index, P3)
                        b = False
                        ' Exit Function leaves the function's own default of False as the result,
                        ' so a rebuilt wall reports as kept; setting b has no effect here.
                        Exit Function
                    End If
                Next

                ' No surviving perimeter carried the old index, so the wall is reported for
                ' removal.
                b = True


            Else 'this is a custom one...see if it part of the perimeter3d
                Try

                    iP = WP.SEGS.Count - 1

                    ' Stays -1 while no bad segment is found; otherwise it is the last used slot
                    ' of Bad, which grows by one per entry.
                    Dim iIndexBad As Integer = -1

                    For i As Integer = 0 To iP

                        'bad point is probably indexed to a V node...set it to the updated new point
                        If WP.SEGS(i).IsVar1 = False Then
                            Try
                                ' Example: with iOriginal = {0, 2, 3} (old node 1 gone), a start
                                ' node of 2 becomes 1, while a start node of 1 is not found and
                                ' the segment is marked bad.
                                N2 = iOriginal.GetUpperBound(0)
                                For j As Integer = 0 To N2
                                    If iOriginal(j) = WP.SEGS(i).N1 Then

                                        WP.SEGS(i).StartPT.N1 = j
                                        ' The start is resolved, so the end node is checked next;
                                        ' a found end jumps to 200, which also skips the bad-entry
                                        ' code after the search loop.
                                        GoTo 100
                                    End If
                                Next

                                'bad didn't find it
                                iIndexBad += 1
                                ReDim Preserve Bad(iIndexBad)
                                Bad(iIndexBad) = i
                                GoTo 200

                            Catch ex As Exception

                            End Try
                        Else
                            Try
                                N2 = iOriginalV.GetUpperBound(0)
                                For j As Integer = 0 To N2
                                    If iOriginalV(j) = WP.SEGS(i).N1 Then

                                        WP.SEGS(i).StartPT.N1 = j
                                        GoTo 100
                                    End If
                                Next
                                'bad didn't find it
                                iIndexBad += 1
                                ReDim Preserve Bad(iIndexBad)
                                Bad(iIndexBad) = i
                                ' A missing start point skips the end point check, so this
                                ' segment is recorded once.
                                GoTo 200
                            Catch ex As Exception

                            End Try
                        End If
100:

                        ' The end node is remapped against the plain or variable node map,
                        ' following the segment's IsVar2 flag, in the same way as the start.
                        If WP.SEGS(i).IsVar2 = False Then
                            Try
                                N2 = iOriginal.GetUpperBound(0)
                                For j As Integer = 0 To N2
                                    If iOriginal(j) = WP.SEGS(i).N2 Then

                                        WP.SEGS(i).EndPT.N1 = j
                                        GoTo 200
                                    End If
                                Next

                                'bad didn't find it
                                iIndexBad += 1
                                ReDim Preserve Bad(iIndexBad)
                                Bad(iIndexBad) = i

                            Catch ex As Exception

                            End Try
                        Else
                            Try
                                N2 = iOriginalV.GetUpperBound(0)
                                For j As Integer = 0 To N2
                                    If iOriginalV(j) = WP.SEGS(i).N2 Then

                                        WP.SEGS(i).EndPT.N1 = j
                                        GoTo 200
                                    End If
                                Next
                                'bad didn't find it
                                iIndexBad += 1
                                ReDim Preserve Bad(iIndexBad)
                                Bad(iIndexBad) = i
                            Catch ex As Exception

                            End Try
                        End If
200:
                    Next

                    'see args wall segments
                    Try
                        ' Bad is sorted and the segments are removed from the highest index down,
                        ' so each removal leaves the lower indexes still to be removed unchanged.
                        If iIndexBad >= 0 Then
                            Array.Sort(Bad)
                            For i As Integer = Bad.GetUpperBound(0) To 0 Step -1
                                WP.RemoveSegment3D(Bad(i), WP.PER_Index, P3)
                            Next

                        End If
                    Catch ex As Exception

                    End Try


                    ' A custom wall with no segments left is reported for removal. If an exception
                    ' is swallowed earlier in this branch, b keeps its initial True.
                    N2 = WP.SEGS.Count - 1
                    If N2 < 0 Then
                        b = True

                    Else
                        b = False
                    End If

                Catch ex As Exception

                End Try
            End If

            ' The result is assigned here only on the paths that reach the end; the perimeter-only
            ' success path returns earlier.
            Examine_WallPerimeter3D = b

        End Function

        ''' <summary>
        ''' Discards any custom segments and builds one segment per consecutive pair of perimeter
        ''' points, plus a closing segment when the perimeter is closed. The points are cloned, so
        ''' editing a segment end does not move the perimeter.
        ''' </summary>
        Public Sub WallPerimeterFromPerimeter3D(ByRef WP As WallPerimeter, ByRef PER As Perimeter3D, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef DS_Index As Integer, ByRef iWall As Integer, ByRef P3 As Project3D_Deep)
            'used for updates...constructs the wall perimeter segments using the perimeter
            ' Examine_WallPerimeter3D, for custom ones, gets imput from elevation view where user may have added additional segments not part of the perimeter
            'this update erases all...it is assumed to be a perimeter wall

            Try

                Dim iP As Integer = WP.PER_Index
                Dim N2 As Integer = PER.PTS.Count - 1

                ' All existing segments are dropped, and the wall is flagged so
                ' Examine_WallPerimeter3D later takes the fast rebuild path.
                WP.SEGS.Clear()
                WP.UsePerimeterOnly = True

                WP.DS_Index = DS_Index
                WP.W_Index = iWall

                ' Indexing SEGS(j) right after AddNewSegment relies on each new segment landing at
                ' the end of the cleared list. With 4 points this builds WPS_0 to WPS_2.
                For j As Integer = 0 To N2 - 1
                    WP.AddNewSegment()
                    WP.SEGS(j).Name = "WPS_" & j
                    WP.SEGS(j).StartPT = PER.PTS(j).clone
                    WP.SEGS(j).EndPT = PER.PTS(j + 1).clone
                    WP.SEGS(j).ToeType = 0
                Next

                ' The closed test and the closing points come from P3.Perimeters3D at WP.PER_Index
                ' rather than from PER. With 4 closed points, WPS_3 runs from point 3 back to
                ' point 0.
                If P3.Perimeters3D(iP).IsOpen = False Then
                    'join them up
                    Dim j As Integer = N2
                    WP.AddNewSegment()
                    WP.SEGS(j).Name = "WPS_" & j
                    WP.SEGS(j).StartPT = P3.Perimeters3D(iP).PTS(N2).clone
                    WP.SEGS(j).EndPT = P3.Perimeters3D(iP).PTS(0).clone
                    WP.SEGS(j).ToeType = 0
                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' An out-of-range n throws inside the Try and is swallowed, so the list is left unchanged.
        ''' </summary>
        Public Sub Delete_WallPerimeter3D(ByRef WP As List(Of WallPerimeter), ByRef n As Integer)

            Try
                WP.RemoveAt(n)
                Exit Sub


            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Rebuilds D3_Levels from this project's own supports, then refills the per-stage lowest
        ''' levels.
        ''' </summary>
        Public Sub RESET_3D_LEVELS()

            RESET_3D_LEVELS(D3_Levels, Struts3D, Anchors3D, Slabs3D, WaleSegments)
            RegenLowestStageLevels()

        End Sub

        ''' <summary>
        ''' Collects the distinct elevations of wale segments, anchor starts and non-shore struts
        ''' into D3_L. WL3 and A3 may be Nothing, but S3 is enumerated directly and must exist.
        ''' Example: wales at -2, anchors at -2 and -5 and a strut at -3 give ZS = {-2, -5, -3}
        ''' before sorting.
        ''' </summary>
        Public Shared Sub RESET_3D_LEVELS(ByRef D3_L() As Double, ByRef S3 As List(Of Strut3DD), ByRef A3 As List(Of Anchor3D), ByRef SL3 As List(Of Slab3D), ByRef WL3 As List(Of WaleSegment))


        'main routine for resetting D3_Levels()...checks everything...this routine is called after new ones are made or existing ones deleted

            Dim N As Integer
            Dim Z() As Double
            N = -1

            Dim ZS As New List(Of Double)


            If WL3 IsNot Nothing Then

                If WL3.Count > 0 Then
                    For j As Integer = 0 To WL3.Count - 1
                        ' ZS.Contains keeps exactly equal elevations from being added twice across
                        ' all three sources.
                        If ZS.Contains(WL3(j).Z) = False Then
                            ZS.Add(WL3(j).Z)

                        End If
                    Next

                End If

            End If

            If A3 IsNot Nothing Then

                If A3.Count > 0 Then
                    For j As Integer = 0 To A3.Count - 1
                        If ZS.Contains(A3(j).X_START.Z) = False Then
                            ZS.Add(A3(j).X_START.Z)

                        End If
                    Next

                End If

            End If

            For Each s As Strut3DD In S3
                ' Shore struts are left out, so their z1 never becomes a project level.
                If s.GENERALTYPE <> eStrutDirection.SHORESTRUT Then
                    If ZS.Contains(s.z1) = False Then
                        ZS.Add(s.z1)

                    End If
                End If


            Next

            N = ZS.Count - 1

            ' Every distinct level reaches D3_L. With none, Z stays Nothing and D3_L becomes
            ' Nothing, the no-level state its users test for.
            If N >= 0 Then
                ReDim Z(N)
                For j As Integer = 0 To N
                    Z(j) = ZS(j)
                Next


            End If


            ' The collected levels go through the module's sort, duplicate-removal and copy
            ' helpers into D3_L.
            If Z IsNot Nothing Then
                Array_Sort(Z, True)
                Array_removeDuplicate(Z)
                Array_Copy(Z, D3_L, -1)
            Else

                Z = Nothing
                D3_L = Nothing

            End If
        End Sub
        ''' <summary>
        ''' Returns the lowest elevation among wale segments and anchors active at stage MyN. If
        ''' nothing is active, the starting value 100000001 is returned unchanged, so callers can
        ''' tell that no support was found.
        ''' </summary>
        Public Shared Function Return_3D_LowestLevel(ByRef MyN As Integer, ByRef WL3 As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D)) As Double

            'based on loading pattern indexes of waleseg an dother other items
            Dim Z As Object = 100000001
            Dim iP As Integer


            If WL3 Is Nothing = False Then

                For i As Integer = 0 To WL3.Count - 1
                    ' The stage index is clamped to each item's last IsActive entry. Example: MyN
                    ' = 5 with IsActive bounds 0 to 3 reads IsActive(3), so later stages reuse the
                    ' last recorded state.
                    iP = Math.Min(MyN, WL3(i).IsActive.GetUpperBound(0))

                    If WL3(i).IsActive(iP) Then
                        Z = Math.Min(Z, WL3(i).Z)
                    End If

                Next

            End If

            If A3 Is Nothing = False Then

                For i As Integer = 0 To A3.Count - 1
                    iP = Math.Min(MyN, A3(i).IsActive.GetUpperBound(0))

                    If A3(i).IsActive(iP) Then
                        Z = Math.Min(Z, A3(i).X_START.Z)
                    End If

                Next

            End If


            Return Z

        End Function

        ''' <summary>
        ''' Picks the level source. A non-negative MyCurrentLevel selects an explicit entry of
        ''' P3.D3_Levels. Otherwise the cached LowestStageLevels entry for the stage is used, or,
        ''' when the cache is empty or too short, a fresh scan of P3's wales and anchors.
        ''' </summary>
        Public Shared Function Return_3D_LowestLevel(ByRef MyN As Integer, ByRef WL3 As List(Of WaleSegment), ByRef MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep) As Double


            If MyCurrentLevel < 0 Then
                If P3.LowestStageLevels.Count > 0 Then
                    ' Example: with 3 cached stages, MyN = 3 exceeds the last index 2, so the
                    ' levels are computed from the supports instead.
                    If MyN > P3.LowestStageLevels.Count - 1 Then

                        Return Return_3D_LowestLevel(MyN, P3.WaleSegments, P3.Anchors3D)

                    Else
                        Return P3.LowestStageLevels(MyN)

                    End If

                Else

                    Return Return_3D_LowestLevel(MyN, P3.WaleSegments, P3.Anchors3D)

                End If

            Else
                ' MyCurrentLevel must be a valid index into D3_Levels, which is Nothing when the
                ' project has no levels.
                Return P3.D3_Levels(MyCurrentLevel)

            End If
        End Function

        ''' <summary>
        ''' Works like the stage scan above but counts only active wale segments on wall perimeter
        ''' iPER and ignores anchors. It returns 100000001 when none qualify.
        ''' </summary>
        Public Shared Function Return_3D_LowestLevel_iPER(ByRef MyN As Integer, ByRef WL3 As List(Of WaleSegment), ByRef iPER As Integer) As Double


            'based on loading pattern indexes of waleseg an dother other items
            Dim Z As Object = 100000001
            Dim iP As Integer


            If WL3 Is Nothing = False Then

                For i As Integer = 0 To WL3.Count - 1
                    iP = Math.Min(MyN, WL3(i).IsActive.GetUpperBound(0))

                    If WL3(i).IsActive(iP) Then
                        ' Only wales whose WP_Index equals iPER take part in the minimum.
                        If WL3(i).WP_Index = iPER Then
                            Z = Math.Min(Z, WL3(i).Z)

                        End If
                    End If

                Next

            End If


            Return Z

        End Function
        ''' <summary>
        ''' Refills the cache read by the two-argument Return_3D_LowestLevel, with one entry for
        ''' each stage from 0 to MaxNumberOfStages().
        ''' </summary>
        Public Sub RegenLowestStageLevels()
            LowestStageLevels.Clear()
            Dim N As Integer = MaxNumberOfStages()

            For j As Integer = 0 To N
                ' While the cache is being refilled, its count is always at most j, so each call
                ' falls through to a direct scan of the wales and anchors rather than reading a
                ' stale entry.
                LowestStageLevels.Add(Return_3D_LowestLevel(j, WaleSegments, -1, Me))

            Next

        End Sub

        ''' <summary>
        ''' Run before a support level is deleted in 2D. It finds the wale segments on that level in
        ''' the design section and in every section linked to its parent. If there are any, it asks
        ''' the user, and on Yes it shifts the higher levels down by one and deletes the matching
        ''' wales. It returns False only when the user declines.
        ''' </summary>
        Public Shared Function HandleDeleting2DSupportFor3DwaleSegments(ByRef P3 As Project3D_Deep, ByRef DXindex As Integer, ByRef SPindex As Integer) As Boolean
            'deleting a level for a strut/anchor from the 2D View...find all wale segs that point to it and delete them
            'returns true if success
            Dim Ans As MsgBoxResult
            Dim DXparent As Integer
            Dim list As New List(Of Integer)
            Dim MyDX As New List(Of Integer)
            Dim S As String


            Dim iWallP As Integer
            Dim iWallS As Integer

            Dim i As Integer

            DXparent = GetMyDSparent(P3.DesignSections, DXindex) 'ds index of parent
            i = -1
            ' The list starts with DXindex itself and then gets every section whose LinkIndex
            ' points at DXparent.
            list.Add(DXindex) 'add parent to list o ds
            For Each d As DesignSection In P3.DesignSections
                i += 1

                If d.LinkToDesignSection = True And d.LinkIndex = DXparent Then
                    list.Add(i) 'add a dx section that links to this parent
                End If
            Next

            For Each ii As Integer In list
                Dim LL As List(Of Integer) = ListOfWaleSegmentsAffectedBySupportIndexAndDesignSection(P3, ii, SPindex)
                If LL Is Nothing Then

                Else
                    MyDX.AddRange(LL)
                End If

            Next

            ' With no affected wales there is nothing to ask or renumber, and the deletion may go
            ' ahead.
            If MyDX.Count = 0 Then
                Return True

            Else


                S = CStr(MyDX.Count) & " 3D wale segments are associated with this support. Would you like us to delete these 3D wale segments?"
                Ans = MsgBox(S, vbYesNo, MyProgName & ": Connected 3D Items")

                If Ans = MsgBoxResult.No Then
                    Return False
                Else

                    Dim sTAGS As New List(Of String)
                    Dim MyDX2 As New List(Of Integer)
                    ' These are the wales on higher levels in the same sections; their level
                    ' indexes must drop by one once the level below is removed.
                    For Each ii As Integer In list
                        Dim LL As List(Of Integer) = ListOfWaleSegmentsAffectedBySupportIndexAndDesignSectionAboveSelected(P3, ii, SPindex)
                        If MyDX2 Is Nothing Then

                        Else
                            MyDX2.AddRange(LL)
                        End If

                    Next


                    'reset index of everything above the one being deleted
                Dim F As WaleSegment
                Dim WP As WallPerimeter
                Dim iDS As Integer
                Dim [iN] As Integer = P3.WallPerimeters.Count - 1
                If MyDX2.Count > 0 Then
                    ' Distinct stops a wale found through several sections from being decremented
                    ' more than once. Example: deleting level 1 turns level 2 into 1 and leaves
                    ' level 0 as it is.
                    For Each iW As Integer In MyDX2.Distinct()
                        F = P3.WaleSegments(iW)
                        If F.UseLoadingPatters Then
                            For Each l As WaleLoadingPattern In F.LoadingPatterns
                                If list.Contains(l.DSindex) Then
                                    If l.SPindex > SPindex Then
                                        l.SPindex -= 1

                                    End If
                                End If


                            Next

                        End If

                        iWallP = F.WP_Index
                        ' A wale's design section comes from its wall segment's custom section
                        ' when UseCustomDS is set, otherwise from the wall perimeter's section;
                        ' its SP_Index is shifted only if that section is in the list.
                        If iWallP >= 0 And iWallP <= [iN] Then
                            WP = P3.WallPerimeters(iWallP)
                            iWallS = F.WS_Index
                            If WP.SEGS(iWallS).UseCustomDS = True Then
                                iDS = WP.SEGS(iWallS).DSindex
                            Else
                                iDS = WP.DS_Index
                            End If

                            If list.Contains(iDS) Then
                                If F.SP_Index > SPindex Then
                                    F.SP_Index -= 1

                                End If
                            End If


                        End If

                    Next

                End If


                ' The matching wales are processed from the highest index down, and their tags are
                ' captured before anything is deleted.
                MyDX.Sort()
                MyDX.Reverse()

                For Each i In MyDX
                    sTAGS.Add(P3.WaleSegments(i).Tag)
                Next

                    ' Each index is looked up again by tag, because ItemDelete can renumber the
                    ' list. A wale listed twice is found only once, and the second lookup's -1 is
                    ' skipped.
                    For Each T As String In sTAGS
                        i = WaleSegment.ReturnIndexFromTag(P3.WaleSegments, T)
                        If i >= 0 Then
                            P3.ItemDelete(eMode.TAG_WaleSeg, i)
                        End If
                    Next

                    Return True
                End If


            End If
        End Function

        ''' <summary>
        ''' Returns the indexes of wale segments that sit exactly on support level SPindex of design
        ''' section DXindex. It returns Nothing when the project has no wale segments, and an empty
        ''' list when none match.
        ''' </summary>
        Public Shared Function ListOfWaleSegmentsAffectedBySupportIndexAndDesignSection(ByRef P3 As Project3D_Deep, ByRef DXindex As Integer, ByRef SPindex As Integer) As List(Of Integer)
        'returns list of index to all wale segments pointing to this DX and support level index

        If P3.WaleSegments.Count = 0 Then
            Return Nothing
        End If
        Dim QQ As New List(Of Integer)

            Dim ii As Integer = P3.WallPerimeters.Count - 1
            Dim i As Integer

            Dim WP As Integer
            Dim IW As Integer
            Dim iDS As Integer
            i = -1
            For Each sE As WaleSegment In P3.WaleSegments
                i += 1

                WP = sE.WP_Index
                ' Without loading patterns, the section comes from the wall segment or the wall
                ' perimeter. A bad WS_Index throws inside the Try, and that wale is skipped.
                If sE.UseLoadingPatters = False Then
                    Try
                        If WP >= 0 And WP <= ii Then
                            IW = sE.WS_Index

                            If P3.WallPerimeters(WP).SEGS(IW).UseCustomDS = True Then
                                iDS = P3.WallPerimeters(WP).SEGS(IW).DSindex
                            Else
                                iDS = P3.WallPerimeters(WP).DS_Index

                            End If

                            If iDS = DXindex Then
                                If SPindex = sE.SP_Index Then
                                    QQ.Add(i)

                                End If
                            End If

                        End If
                    Catch ex As Exception

                    End Try
                Else
                'true ds and sp are in the loading pattern
                For Each l As WaleLoadingPattern In sE.LoadingPatterns
                    ' With loading patterns, any one pattern matching both the section and the
                    ' level is enough; Exit For keeps the wale from being added twice.
                    If l.DSindex = DXindex And l.SPindex = SPindex Then
                        QQ.Add(i)
                        Exit For
                    End If

                Next
            End If
        Next

            Return QQ

    End Function

        ''' <summary>
        ''' Same lookup as ListOfWaleSegmentsAffectedBySupportIndexAndDesignSection, but it matches
        ''' levels strictly above SPindex. These are the wales whose level indexes shift when
        ''' SPindex is deleted.
        ''' </summary>
        Public Shared Function ListOfWaleSegmentsAffectedBySupportIndexAndDesignSectionAboveSelected(ByRef P3 As Project3D_Deep, ByRef DXindex As Integer, ByRef SPindex As Integer) As List(Of Integer)
            'returns list of index to all wale segments pointing to this DX and a support level index above this one

            If P3.WaleSegments.Count = 0 Then
                Return Nothing
            End If
            Dim QQ As New List(Of Integer)

            Dim ii As Integer = P3.WallPerimeters.Count - 1
            Dim i As Integer

            Dim WP As Integer
            Dim IW As Integer
            Dim iDS As Integer
            i = -1
            For Each sE As WaleSegment In P3.WaleSegments
                i += 1

                WP = sE.WP_Index
                If sE.UseLoadingPatters = False Then
                    Try
                        If WP >= 0 And WP <= ii Then
                            IW = sE.WS_Index

                            If P3.WallPerimeters(WP).SEGS(IW).UseCustomDS = True Then
                                iDS = P3.WallPerimeters(WP).SEGS(IW).DSindex
                            Else
                                iDS = P3.WallPerimeters(WP).DS_Index

                            End If

                            If iDS = DXindex Then
                                ' Only a strictly higher level counts; wales on SPindex itself
                                ' belong to the exact-match list.
                                If sE.SP_Index > SPindex Then
                                    QQ.Add(i)

                                End If
                            End If

                        End If
                    Catch ex As Exception

                    End Try
                Else
                    'true ds and sp are in the loading pattern
                    For Each l As WaleLoadingPattern In sE.LoadingPatterns
                        If l.DSindex = DXindex And l.SPindex > SPindex Then
                            QQ.Add(i)
                            Exit For
                        End If

                    Next
                End If
            Next

            Return QQ

        End Function

        ''' <summary>
        ''' Removes node nI from NODES or NODES_VAR and passes the change on to everything that
        ''' refers to it. First perimeters and wall perimeters, then wale segment links, then struts
        ''' and anchors, and last steel connections. Connections come last so that connections to
        ''' struts pruned above are dropped too.
        ''' </summary>
        Public Sub DeletedNodeProject3D(ByRef nI As Integer, ByRef nodeTAG As String, ByVal IsNodeVAR As Boolean)
            'handle deleting point...rest all nodes indexes
            'if this is a node var...shift vars above point down one
            Dim n As Integer
            If IsNodeVAR = True Then
                NODES_VAR.RemoveAt(nI)

            Else
                NODES.RemoveAt(nI)

            End If
            ' Each perimeter drops the node by tag and then refreshes its points' indexes against
            ' the shortened node lists.
            For Each PP As Perimeter3D In Perimeters3D
                PP.RemoveNode(nodeTAG)
                PP.PassIndexesToPoints(NODES, NODES_VAR)
            Next

            'remove any node with this node tag from wall perimeters
            n = WallPerimeters.Count - 1

            For iii As Integer = 0 To n

                ' Wall segments attached to the node are deleted, and the remaining segments'
                ' start and end indexes are refreshed from their tags.
                WallPerimeters(iii).DeleteWallSegmentsAttachedToNodeTag(nodeTAG, iii, Me)
                ResetWallPerimeterSegmentStartEndNodeIndexes(WallPerimeters(iii))

            Next


            n = WaleSegments.Count - 1
            Dim n1 As Integer
            Dim n2 As Integer

            For iii As Integer = n To 0 Step -1  'don't need to remove any wale segement, as nodes are not actually defining the 2D view...just the 3D nodes

                ' Start and end waler links are looked up again by tag; a link that no longer
                ' resolves is cleared to an empty tag and index -1.
                n1 = WaleSegment.ReturnIndexFromTag(WaleSegments, WaleSegments(iii).StartWalerTag)
                n2 = WaleSegment.ReturnIndexFromTag(WaleSegments, WaleSegments(iii).EndWalerTag)

                If n1 < 0 Then
                    WaleSegments(iii).StartWalerTag = ""
                    WaleSegments(iii).StartWalerIndex = -1
                Else
                    WaleSegments(iii).StartWalerIndex = n1

                End If

                If n2 < 0 Then
                    WaleSegments(iii).EndWalerTag = ""
                    WaleSegments(iii).EndWalerIndex = -1
                Else
                    WaleSegments(iii).EndWalerIndex = n2
                End If


                If WaleSegments(iii).StartPT IsNot Nothing Then

                    SetPerimeterPointInfoIndexFromTag(WaleSegments(iii).StartPT)

                End If

                If WaleSegments(iii).EndPT IsNot Nothing Then
                    SetPerimeterPointInfoIndexFromTag(WaleSegments(iii).EndPT)

                End If

            Next

            n = Struts3D.Count - 1
            Dim S As Strut3DD
            Dim wx As WaleSegment
            For i As Integer = n To 0 Step -1
                S = Struts3D(i)
                Select Case S.GENERALTYPE
                    Case eStrutDirection.STRUTPLUN
                        ' A plan strut whose wale at either end no longer exists is removed. Exit
                        ' Select after the first removal stops the same strut from being removed
                        ' again.
                        If S.UseWaleN1 = True Then
                            wx = WaleSegment.ReturnFromTag(WaleSegments, S.WL1_TAG)
                            If wx Is Nothing Then
                                Struts3D.RemoveAt(i)
                                Exit Select
                            Else

                            End If

                        End If
                        If S.UseWaleN2 = True Then
                            wx = WaleSegment.ReturnFromTag(WaleSegments, S.WL2_TAG)
                            If wx Is Nothing Then
                                Struts3D.RemoveAt(i)
                            Else

                            End If
                        Else

                        End If

                    ' A tieback depends only on the wale at its first end.
                    Case eStrutDirection.TIERBACK

                        If S.UseWaleN1 = True Then
                            wx = WaleSegment.ReturnFromTag(WaleSegments, S.WL1_TAG)
                            If wx Is Nothing Then
                                Struts3D.RemoveAt(i)
                            Else

                            End If

                        End If
                End Select

            Next


            n = Anchors3D.Count - 1
            Dim aNC As Anchor3D
            Dim ww As WaleSegment
            For i As Integer = n To 0 Step -1
                aNC = Anchors3D(i)

                ' An anchor is dropped if its start wale is missing or its start node is the
                ' deleted index nI; Continue For skips the end check for an anchor already
                ' removed.
                Select Case aNC.ConnectedAtStartType
                    Case eConnectionType.WALER
                        ww = WaleSegment.ReturnFromTag(WaleSegments, aNC.StartWalerTag)
                        If ww Is Nothing Then
                            Anchors3D.RemoveAt(i)
                            Continue For
                        End If
                    Case eConnectionType.NODE

                        ' The start and end node indexes are compared with nI whichever node list
                        ' the removed node came from.
                        If aNC.N1 = nI Then
                            Anchors3D.RemoveAt(i)
                            Continue For
                        End If
                End Select

                Select Case aNC.ConnectedAtEndType
                    Case eConnectionType.WALER
                        ww = WaleSegment.ReturnFromTag(WaleSegments, aNC.EndWalerTag)
                        If ww Is Nothing Then
                            Anchors3D.RemoveAt(i)
                        Else

                        End If
                    Case eConnectionType.NODE

                        If aNC.N2 = nI Then
                            Anchors3D.RemoveAt(i)
                        Else

                        End If
                End Select

            Next

            Dim C As SteelConnectionInstance
            Dim STR As Strut3DD
            Dim W As WaleSegment

            n = SteelConnections.Count - 1

            ' A steel connection survives only while both its strut tag and its waler tag still
            ' resolve.
            For i As Integer = n To 0 Step -1
                C = SteelConnections(i)
                STR = Strut3DD.ReturnFromTag(Struts3D, C.STRUT_TAG)
                If STR Is Nothing Then
                    SteelConnections.RemoveAt(i)
                Else
                    W = WaleSegment.ReturnFromTag(WaleSegments, C.WALER_TAG)
                    If W Is Nothing Then
                        SteelConnections.RemoveAt(i)
                    Else

                    End If
                End If


            Next


        End Sub
        ''' <summary>
        ''' Passes each segment's start and end point to SetPerimeterPointInfoIndexFromTag so their
        ''' node indexes match the lists after a node removal.
        ''' </summary>
        Public Sub ResetWallPerimeterSegmentStartEndNodeIndexes(ByRef w As WallPerimeter)
            For Each s As WallSegment In w.SEGS
                SetPerimeterPointInfoIndexFromTag(s.StartPT)
                SetPerimeterPointInfoIndexFromTag(s.EndPT)

            Next

            'generals are automatic since generals are actually the item


        End Sub
        ''' <summary>
        ''' Called when wall segment iSEG of wall perimeter iWP goes away. Wales on that segment are
        ''' deleted, and wales on later segments of the same perimeter move down one index. Example:
        ''' deleting segment 2 removes wales on segment 2 and moves a wale on segment 4 to segment
        ''' 3.
        ''' </summary>
        Public Sub DeleteWaleSegmentsAttachedToWallSegment(ByRef iWP As Integer, ByRef iSEG As Integer)

            Dim n As Integer = WaleSegments.Count - 1

            ' The loop runs backward so RemoveAt does not skip the next wale.
            For i As Integer = n To 0 Step -1
                If WaleSegments(i).WP_Index = iWP Then
                    If WaleSegments(i).WS_Index = iSEG Then
                        WaleSegments.RemoveAt(i)

                    Else
                        If WaleSegments(i).WS_Index > iSEG Then
                            WaleSegments(i).WS_Index -= 1

                        End If

                    End If


                End If

            Next
        End Sub

        ''' <summary>
        ''' Passes every design section to Translate_DS_Name with Lnumber. On Error Resume Next
        ''' means a failure on one section, or missing DesignSections, does not stop the call.
        ''' </summary>
        Public Sub Translate_DSnames(ByVal Lnumber As Integer)
            'update pressure item tags from 1 array to another

            On Error Resume Next

            Dim iii As Integer

            ' DesignSections is used as an array here, so the loop covers indexes 0 to its upper
            ' bound.
            iii = DesignSections.GetUpperBound(0)

            For i As Integer = 0 To iii

                Translate_DS_Name(DesignSections(i), Lnumber)
            Next

        End Sub


    End Class



End Module
End Namespace
