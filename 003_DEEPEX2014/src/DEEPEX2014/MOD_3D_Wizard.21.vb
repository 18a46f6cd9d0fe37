' Creates bracket struts that tie offset wales back to their wall segments, and deck-beam struts
' that span between two wall segments, and adds both to the project's 3D strut list P3.Struts3D.
' The perimeter-wide and elevation-wide drivers pick wales and call the per-wale generator, which
' calls the single-bracket builder once for each bracket position. Brackets are stored with
' GENERALTYPE 4 and are found again by that type and the wale tag, so each generator removes the
' old brackets before it adds new ones. Deck beams use GENERALTYPE 5 and a section index passed in
' by the caller. The last routine sizes a preliminary deck-beam section and appends it to the
' P3.Struts section array.
Imports System.Windows.Forms
Imports netDxf.Entities

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard


	Partial Public Class WizardDeepEX3D

        ''' <summary>
        ''' Replaces every bracket on one wale and returns the new ones without adding them to
        ''' P3.Struts3D, so the caller must AddRange the result. Brackets go either at the
        ''' projection of each wall item onto the wale or evenly along the wale, depending on
        ''' whether the wall segment is split into items.
        ''' </summary>
        Public Shared Function GenerateBracketsOnWaleSegmentToWallSeg(ByRef w As WaleSegment, ByRef iWALE As Integer, ByRef P3 As Project3D_Deep, ByRef TypicalSpacing As Double, ByRef STRUT_INDEX As Integer) As List(Of Strut3DD)
            Dim WALLSEG As WallSegment = P3.WallPerimeters(w.WP_Index).SEGS(w.WS_Index)
            Dim WallSegmentNodes As List(Of NODE) = w.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)

            ' Type 4 selects bracket struts. The indexes are sorted and then removed from the
            ' highest down, so each RemoveAt leaves the indexes still to be removed unchanged.
            Dim BracketIndexes As List(Of Integer) = Strut3DD.ReturnIndexesAttachedToWaler(P3.Struts3D, w.Tag, 4)
            Dim myStrut As Strut = P3.Struts(STRUT_INDEX)

            If BracketIndexes.Count > 0 Then
                BracketIndexes.Sort()
                For i = BracketIndexes.Count - 1 To 0 Step -1
                    P3.Struts3D.RemoveAt(BracketIndexes(i))
                Next
            End If

            Dim myStrutList As New List(Of Strut3DD)

            ' The flag held on the wall segment is a fallback. When a linked segment record
            ' exists, its flag wins and is copied back onto the segment.
            Dim useSingleSection As Boolean = WALLSEG.Items.useSingleSection
            Dim SegmentDX As DeepExLink.WallSegmentDx = WALLSEG.GetSegmentDx(P3)
            If SegmentDX IsNot Nothing Then
                useSingleSection = SegmentDX.useSingleSection
                WALLSEG.Items.useSingleSection = useSingleSection
            End If

            ' Multi-item wall: one bracket per wall item whose top position projects onto the wale
            ' line. Items that do not project, or whose offset falls outside the wale, are
            ' skipped. walList(i) is read by the same index as wallItemPositionTOP(i), so both
            ' lists must hold the items in the same order.
            If useSingleSection = False Then
                Dim walList As List(Of DeepExLink.WallItemDx) = WALLSEG.GetItemList(P3)
                Dim wallItemPositionTOP As List(Of NODE) = WALLSEG.GetWallItemPositionTop(P3, False, False)
                Dim LineSegm As List(Of NODE) = w.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                For i As Integer = 0 To wallItemPositionTOP.Count - 1
                    Dim tempNode As New NODE(False)
                    Dim FND As Boolean = FindProjectionPointToLine(LineSegm(0), LineSegm(1), wallItemPositionTOP(i), tempNode)
                    If FND Then
                        Dim OffsetFromStart As Double = Node_DistancePlan(LineSegm(0), tempNode)
                        Dim b As Strut3DD = GenerateBracketAtWalesegmentToWallSeg(w, iWALE, P3, OffsetFromStart, STRUT_INDEX, i + 1)
                        If b IsNot Nothing Then
                            ' Type 3 with the item tag replaces the wall-segment connection set by
                            ' the builder, so the bracket ends on that wall item.
                            b.ConnectEndItemType = 3
                            b.EndConnectionItemTag = walList(i).Tag
                            myStrutList.Add(b)
                        End If
                    End If
                Next
                Return myStrutList
            End If

            ' The end margin is half the flange width bf of the section chosen by STRUT_INDEX,
            ' converted with ConvDX. No bracket is centred closer to a wale end than this.
            Dim OneWallItemSpacing As Double = myStrut.BM.bf * 0.5 * P3.GeneralInfo.ConvDX
            Dim lenwalesegment As Double = Node_DistancePlan(WallSegmentNodes(0), WallSegmentNodes(1))

            ' Assigning to an Integer rounds to the nearest whole number rather than truncating.
            ' Example: length 10, margin 0.15, spacing 3 gives 9.7 / 3 = 3.23, which becomes 3.
            Dim bracketNumber As Integer = (lenwalesegment - 2 * OneWallItemSpacing) / TypicalSpacing

            ' This holds the whole usable span between the two margins, not the gap between
            ' brackets. The gap is this span divided by bracketNumber.
            Dim actSpacing As Double = lenwalesegment - 2 * OneWallItemSpacing

            ' At least one interval is used, so a short wale still gets its two end brackets. If
            ' the margins are larger than the wale, the offsets fall outside it and the builder
            ' returns Nothing for them.
            bracketNumber = Math.Max(bracketNumber, 1)

            Dim i1 As Integer
            For i1 = 0 To bracketNumber - 1
                ' Offsets are rounded to 3 decimals because they also form the bracket name.
                ' Example: 0.15 + 1 × 9.7 / 3 = 3.3833 gives 3.383. The brackets are numbered i1 +
                ' 1 through the name suffix.
                Dim offsetFromStart As Double = OneWallItemSpacing + i1 * actSpacing / bracketNumber
                offsetFromStart = Math.Round(offsetFromStart, 3)
                Dim b As Strut3DD = GenerateBracketAtWalesegmentToWallSeg(w, iWALE, P3, offsetFromStart, STRUT_INDEX, i1 + 1)
                If b IsNot Nothing Then
                    myStrutList.Add(b)
                End If

            Next

            i1 = bracketNumber
            ' The closing bracket sits at length minus margin (9.85 in the example), so
            ' bracketNumber intervals yield bracketNumber + 1 brackets: 0.15, 3.383, 6.617 and
            ' 9.85.
            Dim offsetFromStart2 As Double = OneWallItemSpacing + actSpacing
            offsetFromStart2 = Math.Round(offsetFromStart2, 3)
            Dim b2 As Strut3DD = GenerateBracketAtWalesegmentToWallSeg(w, iWALE, P3, offsetFromStart2, STRUT_INDEX, bracketNumber + 1)
            If b2 IsNot Nothing Then
                myStrutList.Add(b2)
            End If


            Return myStrutList
        End Function
        ''' <summary>
        ''' Builds one bracket that is not stored anywhere. It is placed OffsetFromStart along the
        ''' wale's plan line, measured from the wale start node, and it returns Nothing when that
        ''' offset is outside 0 to the wale length.
        ''' </summary>
        Public Shared Function GenerateBracketAtWalesegmentToWallSeg(ByRef w As WaleSegment, ByRef iWALE As Integer, ByRef P3 As Project3D_Deep, ByRef OffsetFromStart As Double, ByRef STRindex As Integer, Optional ByVal overrideDES As String = "") As Strut3DD


            Dim WallSegmentNodes As List(Of NODE) = w.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
            Dim lenwalesegment As Double = Node_DistancePlan(WallSegmentNodes(0), WallSegmentNodes(1))


            ''create virtual bracket
            If OffsetFromStart < 0 Or OffsetFromStart > lenwalesegment Then
                Return Nothing
            End If

            Dim BRACKETStrut As New Strut3DD(True, P3)
            ' GENERALTYPE 4 is the value the removal searches use to recognise brackets. Node 1 is
            ' tied to the wale through its tag and index.
            BRACKETStrut.GENERALTYPE = 4
            BRACKETStrut.UseWaleN1 = True
            BRACKETStrut.WL1_TAG = w.Tag
            BRACKETStrut.WL1_Index = iWALE
            BRACKETStrut.Name = "BR-" & w.Name & "-"

            ' The name is "BR-" plus the wale name plus a suffix. Callers pass a sequence number;
            ' otherwise the suffix is the offset rounded to 3 decimals.
            If overrideDES <> "" Then
                BRACKETStrut.Name &= overrideDES
            Else
                BRACKETStrut.Name &= Math.Round(OffsetFromStart, 3)
            End If

            BRACKETStrut.N1 = w.N1
            BRACKETStrut.OFFset1 = OffsetFromStart

            ' The bracket direction is the wale's plan angle from X plus 90 degrees, so the
            ' bracket runs perpendicular to the wale. DEG converts the result for AngleXY.
            Dim angXY As Double = FindAnglefromX(WallSegmentNodes(0), WallSegmentNodes(1))
            BRACKETStrut.AngleXY = DEG(angXY + Math.PI / 2)


            ' By default the far end connects to the wale's whole wall segment (type 2). The
            ' multi-item path overrides this with a wall item.
            BRACKETStrut.ConnectEndItemType = 2
            BRACKETStrut.EndConnectionItemTag = P3.WallPerimeters(w.WP_Index).SEGS(w.WS_Index).Tag
            BRACKETStrut.SP_Index = STRindex
            ' The bracket copies the wale's stage activity flags, so it is active in the same
            ' stages as its wale.
            Array_Copy(w.IsActive, BRACKETStrut.IsActive, -1)

            Return BRACKETStrut


        End Function
        ''' <summary>
        ''' Reports whether any type 4 strut is attached to the wale's tag.
        ''' </summary>
        Public Shared Function WalerHasBrackets(ByRef w As WaleSegment, ByRef P3 As Project3D_Deep) As Boolean
            Dim BracketIndexes As List(Of Integer) = Strut3DD.ReturnIndexesAttachedToWaler(P3.Struts3D, w.Tag, 4)
            If BracketIndexes.Count > 0 Then Return True
            Return False
        End Function


        ''' <summary>
        ''' Rebuilds brackets on every wale of perimeter iWP at elevation zWaler. All old brackets
        ''' on those wales are deleted before any new ones are made.
        ''' </summary>
        Public Shared Sub GenerateBracketsOnAllWalersWithOffset(ByRef zWaler As Double, ByRef iWP As Integer, ByRef P3 As Project3D_Deep, ByRef TypicalSpacing As Double, ByRef STRUT_INDEX As Integer)
            Dim wList As List(Of Integer) = WaleSegment.ReturnIndexListOnWallPerimeter(iWP, P3.WaleSegments, zWaler)
            ' Nothing from the lookup means no matching wales, so the strut list is left
            ' unchanged.
            If wList Is Nothing Then Return

            For Each iwSeg As Integer In wList
                Dim wSeg As WaleSegment = P3.WaleSegments(iwSeg)
                Dim BracketIndexes As List(Of Integer) = Strut3DD.ReturnIndexesAttachedToWaler(P3.Struts3D, wSeg.Tag, 4)
                If BracketIndexes IsNot Nothing Then
                    Strut3DD.DeleteFromList(P3.Struts3D, BracketIndexes)
                End If
            Next

            ' Second pass: generate and append. wList holds wale indexes, not strut indexes, so
            ' the deletions above do not shift it.
            For Each iwSeg As Integer In wList

                Dim wSeg As WaleSegment = P3.WaleSegments(iwSeg)
                Dim wBrackets As List(Of Strut3DD) = GenerateBracketsOnWaleSegmentToWallSeg(wSeg, iwSeg, P3, TypicalSpacing, STRUT_INDEX)
                If wBrackets IsNot Nothing Then
                    P3.Struts3D.AddRange(wBrackets)
                End If
            Next


        End Sub

        ''' <summary>
        ''' For each wale on perimeter iWP, brackets are regenerated when the wale is set off from
        ''' the wall (both offset type and offset distance positive). Otherwise its brackets are
        ''' deleted.
        ''' </summary>
        Public Shared Sub GenerateBracketsOnAllWallPerimeter(ByRef iWP As Integer, ByRef P3 As Project3D_Deep, ByRef TypicalSpacing As Double, ByRef STRUT_INDEX As Integer)
            For row As Integer = 0 To P3.WaleSegments.Count - 1
                Dim w As WaleSegment = P3.WaleSegments(row)
                ' Parsed as (w.WP_Index = iWP) = True, so this is a plain perimeter match.
                If w.WP_Index = iWP = True Then
                    If w.OffsetFromWallType > 0 And w.OffsetFromWall > 0 Then
                        Dim wBrackets As List(Of Strut3DD) = GenerateBracketsOnWaleSegmentToWallSeg(w, row, P3, TypicalSpacing, STRUT_INDEX)
                        If wBrackets IsNot Nothing Then
                            P3.Struts3D.AddRange(wBrackets)
                        End If
                    Else
                        DeleteBracketStrutsAtWaler(w, row, P3)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same rule as the perimeter version, but it selects wales by elevation across all
        ''' perimeters.
        ''' </summary>
        Public Shared Sub RegenerateBracketsAtElevation(ByRef z As Double, ByRef P3 As Project3D_Deep, ByRef TypicalSpacing As Double, ByRef STRUT_INDEX As Integer)
            For row As Integer = 0 To P3.WaleSegments.Count - 1
                Dim w As WaleSegment = P3.WaleSegments(row)
                ' Elevations are compared after rounding to one decimal. Example: a wale at 2.96
                ' matches z = 3.04 because both become 3.0.
                If Math.Round(w.Z, 1) = Math.Round(z, 1) Then
                    If w.OffsetFromWallType > 0 And w.OffsetFromWall > 0 Then
                        Dim wBrackets As List(Of Strut3DD) = GenerateBracketsOnWaleSegmentToWallSeg(w, row, P3, TypicalSpacing, STRUT_INDEX)
                        If wBrackets IsNot Nothing Then
                            P3.Struts3D.AddRange(wBrackets)
                        End If
                    Else
                        DeleteBracketStrutsAtWaler(w, row, P3)
                    End If
                End If
            Next
        End Sub


        ''' <summary>
        ''' Creates deck beams between wall segment iSEG1 of perimeter iWP1 and iSEG2 of perimeter
        ''' iWP2, and appends them to P3.Struts3D. The branch depends on whether each side is a
        ''' single section (connect to the segment) or a list of items (connect to each item).
        ''' </summary>
        Public Shared Sub GenerateDeckBeams(ByRef P3 As Project3D_Deep, ByRef iWP1 As Integer, ByRef iSEG1 As Integer, ByRef iWP2 As Integer, ByRef iSEG2 As Integer, ByRef TYP_SPACING As Double, ByVal OptAdaptSpacing As Double, ByRef MyN As Integer, ByRef SEC_INDEX As Integer)

            Dim myIndex As Integer = P3.Struts3D.Count - 1

            Dim ws1 As WallSegment = P3.WallPerimeters(iWP1).SEGS(iSEG1)
            Dim C1 As DeepExLink.WallSegmentDx = P3.GetSegmentDxByTag(ws1.Tag)
            ' iWall stays -1 for a single-section segment; otherwise it is the last item index.
            ' The four branches below test exactly these signs.
            Dim iWall1 As Integer = -1
            Dim maxStage As Integer = P3.MaxNumberOfStages
            If C1.useSingleSection = False Then
                iWall1 = C1.ItemList.Count - 1
            End If

            Dim ws2 As WallSegment = P3.WallPerimeters(iWP2).SEGS(iSEG2)
            Dim C2 As DeepExLink.WallSegmentDx = P3.GetSegmentDxByTag(ws2.Tag)
            Dim iWall2 As Integer = -1
            If C2.useSingleSection = False Then
                iWall2 = C2.ItemList.Count - 1
            End If

            Dim ws12ndVerticesLines As New List(Of Node3D)
            ws12ndVerticesLines.Add(ws1.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR))
            ws12ndVerticesLines.Add(ws1.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR))

            Dim ws22ndVerticesLines As New List(Of Node3D)
            ws22ndVerticesLines.Add(ws2.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR))
            ws22ndVerticesLines.Add(ws2.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR))

            Dim IntersectionParallelLines As Boolean
            Dim IntersectionPoint As New Node3D
            ' Start vertices are passed first and end vertices second. When an intersection is
            ' reported, the code treats the segments as running opposite ways and measures
            ' positions on the second segment from its far end.
            Dim IntersectionLines As Boolean = LineSegmentsIntesect(ws12ndVerticesLines(0), ws22ndVerticesLines(0), ws12ndVerticesLines(1), ws22ndVerticesLines(1), IntersectionPoint)

            If IntersectionLines Then
                IntersectionParallelLines = True
            End If

            Dim MyIndex2 As Integer = P3.Struts3D.Count - 1
            Dim length1 As Double = Node_DistancePlan(ws12ndVerticesLines(0), ws12ndVerticesLines(1))
            Dim length2 As Double = Node_DistancePlan(ws22ndVerticesLines(0), ws22ndVerticesLines(1))

            Dim myStrutList As New List(Of Strut3DD)

            ' Both sides single: beams every TYP_SPACING from 0 up to the shorter length. Example:
            ' lengths 10 and 8, spacing 2 gives offsets 0, 2, 4, 6, 8, which is five beams.
            If iWall1 < 0 And iWall2 < 0 Then
                Dim dOffset As Double = Math.Min(length1, length2)

                For tempOffset As Double = 0 To dOffset Step TYP_SPACING
                    MyIndex2 = MyIndex2 + 1
                    Dim b As New Strut3DD(True, P3)
                    b.GENERALTYPE = 5
                    b.ConnectStartItemType = Strut3DD.CONNECT_WALLSEGMENT
                    b.ConnectEndItemType = Strut3DD.CONNECT_WALLSEGMENT
                    b.StartConnectionItemTag = ws1.Tag
                    b.EndConnectionItemTag = ws2.Tag
                    ' + binds tighter than &, so the number is MyIndex2 + 1. With 12 existing
                    ' struts, the first beam is named "DB-<name> 13".
                    b.Name = "DB-" & ws1.Name & " " & MyIndex2 + 1
                    b.z1 = ws1.GetTopElevationWithElements(P3, iWP1, -1)
                    b.z2 = ws2.GetTopElevationWithElements(P3, iWP2, -1)
                    ' The array has maxStage + 1 flags, one for each stage index 0 to maxStage.
                    b.IsActive = New Boolean(maxStage) {}
                    b.SetActiveState(MyN, maxStage, True)
                    b.OFFset1 = tempOffset
                    b.OFFset2 = tempOffset
                    b.SP_Index = SEC_INDEX
                    ' Reversed pairing: offset t on the first segment maps to length2 − t on the
                    ' second.
                    If IntersectionParallelLines Then
                        b.OFFset2 = length2 - tempOffset
                    End If
                    myStrutList.Add(b)
                Next

                P3.Struts3D.AddRange(myStrutList)
            ElseIf iWall1 < 0 And iWall2 >= 0 Then 'Wall piles
                ' Second side has items: one beam per item of the second segment. The items are
                ' visited from last to first when the segments are reversed.
                Dim OneWallItemSpacing As Double = 0
                Dim WALLITEM_STARTI As Integer = 0
                Dim WALLITEM_ENDI As Integer = iWall2
                Dim WALLITEM_STEP As Integer = 1
                If IntersectionParallelLines Then
                    WALLITEM_STARTI = iWall2
                    WALLITEM_ENDI = 0
                    WALLITEM_STEP = -1
                End If

                Dim tempOffset2 As Double = 0

                For i As Integer = WALLITEM_STARTI To WALLITEM_ENDI Step WALLITEM_STEP
                    Dim b As New Strut3DD(True, P3)
                    b.GENERALTYPE = 5
                    b.ConnectStartItemType = Strut3DD.CONNECT_WALLSEGMENT
                    b.ConnectEndItemType = Strut3DD.CONNECT_WALLITEM
                    b.StartConnectionItemTag = ws1.Tag
                    b.EndConnectionItemTag = C2.ItemList(i).Tag
                    b.Name = "DB-" & ws2.Name & " Pile " & i
                    b.z1 = ws1.GetTopElevationWithElements(P3, iWP1, -1)
                    ' The item's plan node gives both the beam's end elevation and its offset from
                    ' the second segment's start.
                    Dim nodeat As NODE = ws1.GetPlanNodeAtWallitem(C2.ItemList(i), C2, P3)
                    b.z2 = nodeat.Z
                    tempOffset2 = Node_DistancePlan(ws22ndVerticesLines(0), nodeat)
                    b.IsActive = New Boolean(maxStage) {}
                    b.SetActiveState(MyN, maxStage, True)
                    b.OFFset2 = tempOffset2
                    b.SP_Index = SEC_INDEX
                    ' Both branches stop at the first item whose offset exceeds length1, so any
                    ' items after it get no beam.
                    If IntersectionParallelLines Then
                        b.OFFset1 = length2 - tempOffset2
                        If (length1 - tempOffset2) < 0 Then Exit For
                    Else
                        b.OFFset1 = tempOffset2
                        If tempOffset2 > length1 Then Exit For
                    End If
                    myStrutList.Add(b)
                Next

                P3.Struts3D.AddRange(myStrutList)

            ElseIf iWall1 >= 0 And iWall2 < 0 Then 'Wall piles

                ' First side has items: one beam per item of the first segment, always in forward
                ' order.
                Dim OneWallItemSpacing As Double = 0
                Dim WALLITEM_STARTI As Integer = 0
                Dim WALLITEM_ENDI As Integer = iWall1
                Dim WALLITEM_STEP As Integer = 1

                Dim tempOffset As Double = 0

                Dim b As Strut3DD
                For i As Integer = WALLITEM_STARTI To WALLITEM_ENDI Step WALLITEM_STEP
                    b = New Strut3DD(True, P3)
                    b.GENERALTYPE = 5
                    b.ConnectStartItemType = Strut3DD.CONNECT_WALLITEM
                    b.ConnectEndItemType = Strut3DD.CONNECT_WALLSEGMENT
                    b.StartConnectionItemTag = C1.ItemList(i).Tag
                    b.EndConnectionItemTag = C2.Tag
                    b.Name = "DB-" & ws1.Name & " Pile " & i
                    b.IsActive = New Boolean(maxStage) {}
                    b.SetActiveState(MyN, maxStage, True)
                    ' The offset is measured from the first segment's start. In both branches the
                    ' loop stops once that offset exceeds length2.
                    Dim nodeat As NODE = ws1.GetPlanNodeAtWallitem(C1.ItemList(i), C2, P3)
                    b.z1 = nodeat.Z
                    b.z2 = ws2.GetTopElevationWithElements(P3, iWP2, -1)
                    b.SP_Index = SEC_INDEX
                    tempOffset = Node_DistancePlan(ws12ndVerticesLines(0), nodeat)
                    b.OFFset1 = tempOffset
                    If IntersectionParallelLines Then
                        b.OFFset2 = length2 - tempOffset
                        If (length2 - tempOffset) < 0 Then Exit For
                    Else
                        b.OFFset2 = tempOffset
                        If tempOffset > length2 Then Exit For
                    End If
                    myStrutList.Add(b)
                Next

                P3.Struts3D.AddRange(myStrutList)

            ElseIf iWall1 >= 0 And iWall2 >= 0 Then 'Wall piles

                ' Both sides have items: item i of the first segment is paired with an item of the
                ' second, starting at 0 going up, or at iWall2 going down when reversed. Example:
                ' iWall1 = 4, iWall2 = 2, reversed gives the pairs (0,2), (1,1), (2,0).
                Dim WALLITEM_STARTI As Integer = -1
                Dim WALLITEM_ENDI As Integer = 1
                If IntersectionParallelLines Then
                    WALLITEM_STARTI = iWall2 + 1
                    WALLITEM_ENDI = -1
                End If

                Dim tempOffset As Double = 0

                For i As Integer = 0 To Math.Min(iWall1, iWall2)
                    WALLITEM_STARTI += WALLITEM_ENDI
                    ' The loop stops when the partner index leaves 0 to iWall2, so at most
                    ' min(iWall1, iWall2) + 1 beams are made.
                    If WALLITEM_STARTI < 0 Or WALLITEM_STARTI > iWall2 Then Exit For

                    Dim b As New Strut3DD(True, P3)
                    b.GENERALTYPE = 5
                    b.ConnectStartItemType = Strut3DD.CONNECT_WALLITEM
                    b.ConnectEndItemType = Strut3DD.CONNECT_WALLITEM
                    b.StartConnectionItemTag = C1.ItemList(i).Tag
                    b.EndConnectionItemTag = C2.ItemList(WALLITEM_STARTI).Tag
                    b.Name = "DB-" & ws1.Name & " Pile " & i
                    b.IsActive = New Boolean(maxStage) {}
                    b.SetActiveState(MyN, maxStage, True)
                    b.SP_Index = SEC_INDEX
                    ' Each end takes its elevation and offset from its own item's node, measured
                    ' from its own segment's start, with no mirroring by length.
                    Dim nodeat10 As NODE = ws1.GetPlanNodeAtWallitem(C1.ItemList(i), C2, P3)
                    tempOffset = Node_DistancePlan(ws12ndVerticesLines(0), nodeat10)
                    b.z1 = nodeat10.Z
                    b.OFFset1 = tempOffset
                    Dim nodeat20 As NODE = ws1.GetPlanNodeAtWallitem(C2.ItemList(WALLITEM_STARTI), C2, P3)
                    tempOffset = Node_DistancePlan(ws22ndVerticesLines(0), nodeat20)
                    b.z2 = nodeat20.Z
                    b.OFFset2 = tempOffset
                    myStrutList.Add(b)
                Next

                P3.Struts3D.AddRange(myStrutList)

            End If

        End Sub

        ''' <summary>
        ''' Sizes one deck-beam section for the span between the two segments and appends it to
        ''' P3.Struts. It returns the new section index, or -1 when the optimisation fails.
        ''' </summary>
        Public Shared Function FindOrGeneratePrelimDeckBeam(ByRef P3 As Project3D_Deep, ByRef iWP1 As Integer, ByRef iSEG1 As Integer, ByRef iWP2 As Integer, ByRef iSEG2 As Integer, ByRef TYP_SPACING As Double, Optional ByVal qUSER As Double = -1)


            Dim ws1 As WallSegment = P3.WallPerimeters(iWP1).SEGS(iSEG1)
            Dim iWall1 As Integer = -1

            Dim ws2 As WallSegment = P3.WallPerimeters(iWP2).SEGS(iSEG2)
            Dim iWall2 As Integer = -1

            Dim ws12ndVerticesLines As New List(Of Node3D)
            ws12ndVerticesLines.Add(ws1.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR))
            ws12ndVerticesLines.Add(ws1.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR))

            Dim ws22ndVerticesLines As New List(Of Node3D)
            ws22ndVerticesLines.Add(ws2.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR))
            ws22ndVerticesLines.Add(ws2.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR))

            Dim IntersectionParallelLines As Boolean
            Dim IntersectionPoint As New Node3D
            Dim IntersectionLines As Boolean = LineSegmentsIntesect(ws12ndVerticesLines(0), ws22ndVerticesLines(0), ws12ndVerticesLines(1), ws22ndVerticesLines(1), IntersectionPoint)

            If IntersectionLines Then
                IntersectionParallelLines = True
            End If
            Dim length1 As Double
            Dim length2 As Double
            ' Ends are paired start-to-end when the intersection test fires, and start-to-start
            ' otherwise. The design span is the longer of the two paired distances.
            If IntersectionParallelLines = True Then
                length1 = Node_DistancePlan(ws12ndVerticesLines(0), ws22ndVerticesLines(1))
                length2 = Node_DistancePlan(ws12ndVerticesLines(1), ws22ndVerticesLines(0))
            Else
                length1 = Node_DistancePlan(ws12ndVerticesLines(0), ws22ndVerticesLines(0))
                length2 = Node_DistancePlan(ws12ndVerticesLines(1), ws22ndVerticesLines(1))
            End If
            Dim uniformLoadKPA As Double = Math.Max(length1, length2)

            Dim q As Double = 0
            ' A user load above zero is used as given. Otherwise a default of 0.5 applies,
            ' converted when UnitSystem is above 1.
            If qUSER > 0 Then
                q = qUSER
            Else
                q = 0.5 'KP/m2
                If P3.GeneralInfo.UnitSystem > 1 Then
                    q = q * DetermineUnitConvertorStress(1, P3.GeneralInfo.UnitSystem)
                End If
            End If



            ' Midspan moment of a simply supported beam, qL²/8, times the spacing as the loaded
            ' width. Example: q 0.5, L 10, spacing 2 gives 12.5.
            Dim MmaxKPM As Double = q * uniformLoadKPA ^ 2 / 8 * TYP_SPACING

            Dim myLoad As BeamLoad = New BeamLoad
            myLoad.Mx = MmaxKPM
            Dim mySteelCode As Steel_Code = MOD_SteelCodes.SteelCodes(P3.DesignSections(0).SteelCodeIndex)
            Dim Beam_Chk As Beam_Check = New Beam_Check
            Dim myBeam As SteelBeam = New SteelBeam
            myBeam = P3.Struts(0).BM
            Dim myMatIndex As Integer = P3.Struts(0).SteelMatIndex
            myBeam.Type = 0
            myBeam.IsFlat = False
            Dim UnitSystem As Integer = P3.GeneralInfo.UnitSystem
            Dim CheckAlso_LTB As Boolean = False
            ' A factor of 1.35 scales the moment unless the steel code is a service code. In the
            ' example this gives 16.875.
            Dim GammaLoadE As Double = 1.35
            Dim GammaLoadL As Double = 1.5
            If mySteelCode.IsService Then
                GammaLoadE = 1
                GammaLoadL = 1
            End If
            myLoad.Mx *= GammaLoadE
            Dim DetailedOutput As String
            Dim ErrMSG As String
            ' Optimisation starts from section 0's beam and material and uses the code and size
            ' standard of design section 0. It is told not to check lateral-torsional buckling.
            Dim ISOK As Boolean = Optimize_Steel_Beam(myBeam, myLoad, Beam_Chk, DetailedOutput, mySteelCode, False, False, 0, 0, UnitSystem, P3.GeneralInfo, P3.DesignSections(0).SizeStandard, myMatIndex, GammaLoadE, 0, ErrMSG, P3.Steel, Nothing, P3.DesignSections(0).DEEP_RED.STR_KLR_MAX, CheckAlso_LTB)
            If ISOK Then
                ' On success the optimised beam becomes a new single-member section. It is named
                ' after, and stored at, the next upper-bound index.
                Dim myStrut As Strut = New Strut
                myStrut.BM = myBeam
                myStrut.Name = "Deck beam " & P3.Struts.GetUpperBound(0) + 1
                myStrut.IsDoubleMember = False
                ' ReDim Preserve grows the array by one and keeps the existing sections, so the
                ' new index is returned.
                Dim myStrutCounter As Integer = P3.Struts.GetUpperBound(0) + 1
                ReDim Preserve P3.Struts(myStrutCounter)
                P3.Struts(myStrutCounter) = myStrut
                Return myStrutCounter
            End If

            Return -1
        End Function

	End Class
End Module
End Namespace
