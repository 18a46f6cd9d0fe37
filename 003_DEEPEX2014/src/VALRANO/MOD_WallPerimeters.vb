' Editing operations on a wall perimeter's segments and on the walers, struts, anchors and bracing
' lines attached to them in a Project3D_Deep model. Deletion goes through RemoveSegment3D or
' RemoveAllItemsAttached, which strip walers by segment index via RemoveItemsRelatedToSegmentIndex
' and then refresh the model. SplitSegment projects a cursor point onto a segment, adds a node,
' inserts a second segment and divides the bracing lines at the split distance. It then hands the
' walers to SplitWalersBelongingToSegment, which halves each waler and gives its struts and
' anchors to one half or the other by offset. Walers are tied to segments and to each other by
' integer indices (WS_Index, WP_Index, StartWalerIndex, EndWalerIndex), so the split path shifts
' those indices and the delete paths work from the highest index down. Detection helpers map a
' screen position to a segment, a selected index or a bracing-line tag at an elevation.
Imports System.Math
Imports DEEPEX2014.MOD_BracingLine3D
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_Struts3D.Strut3DD
Imports DEEPEX2014.MOD_Wales3D

Namespace DEEPEX2014
Partial Module MOD_WallPerimeters

    Partial Public Class WallPerimeter

        ''' <summary>
        ''' Clears the walers on every segment of this perimeter, together with the anchors and
        ''' struts on them, but keeps the segments themselves; indices are walked from last to
        ''' first, and after each one ResetWalersForDeletedSegmentIndex adjusts walers that refer to
        ''' that index.
        ''' </summary>
        Public Sub RemoveAllItemsAttached(ByRef iPER As Integer, ByRef P3 As Project3D_Deep)
            Try
                If SEGS Is Nothing Then Exit Sub
                If SEGS.Count = 0 Then Exit Sub
                For X = SEGS.Count - 1 To 0 Step -1
                    RemoveItemsRelatedToSegmentIndex(X, iPER, P3)
                    ResetWalersForDeletedSegmentIndex(P3.WaleSegments, iPER, X)
                Next
            Catch ex As Exception

            End Try
            ' This call is outside the Try, so the model is refreshed even when a step above
            ' throws and the empty Catch swallows the exception.
            P3.UpdateWallPerimetersInModel()
        End Sub

        ''' <summary>
        ''' Removes one segment by index, then the walers that referred to that index, then anchors
        ''' left without an attachment, and finally regenerates steel connections and refreshes the
        ''' model.
        ''' </summary>
        Public Sub RemoveSegment3D(ByRef nRemove As Integer, ByRef iPER As Integer, ByRef P3 As Project3D_Deep)
            Try

                Dim C As Integer = SEGS.Count - 1
                ' The segment leaves SEGS before the waler cleanup, so the calls that follow look
                ' up walers by the now vacated index number nRemove.
                SEGS.RemoveAt(nRemove)
                RemoveItemsRelatedToSegmentIndex(nRemove, iPER, P3)
                ResetWalersForDeletedSegmentIndex(P3.WaleSegments, iPER, nRemove)
                Anchor3D.RemoveAnchorsThatAreNotAttached(P3.Anchors3D, P3)
            Catch ex As Exception

            End Try

            ' These calls are outside the Try, so connections and the model are rebuilt even if
            ' the removal failed partway, for example with nRemove out of range.
            SteelConnectionGenerator.RegenAll(False, P3)
            P3.UpdateWallPerimetersInModel()

        End Sub
        ''' <summary>
        ''' Removes sub-element nREMOVE from the nested SEGS list of segment nSEG; an out-of-range
        ''' index is swallowed by the empty Catch and the model is still refreshed.
        ''' </summary>
        Public Sub RemoveSegment3D_wallelement(ByRef nSEG As Integer, ByRef iPER As Integer, nREMOVE As Integer, ByRef P3 As Project3D_Deep)
            Try

                Dim C As Integer = SEGS.Count - 1
                SEGS(nSEG).SEGS.RemoveAt(nREMOVE)
            Catch ex As Exception

            End Try

            P3.UpdateWallPerimetersInModel()
        End Sub
        ''' <summary>
        ''' Returns True when DetectWallSegments3D reports at least one segment under the screen
        ''' point MyX, MyY; with no segments the function falls through and returns the Boolean
        ''' default, False.
        ''' </summary>
        Public Function IsDetected(ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean
            If SEGS Is Nothing Then

            Else
                Dim MYD As List(Of Integer) = DetectWallSegments3D(SEGS, MyX, MyY, ChangeHasOccured)
                If MYD Is Nothing Then
                    Return False
                Else
                    If MYD.Count > 0 Then Return True Else Return False
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns the index of the first segment whose detection path is selected, or -1 when none
        ''' is selected, when SEGS is Nothing, or when an error jumps to L0.
        ''' </summary>
        Public Function ReturnDetectedSegmentIndex() As Integer
            On Error GoTo L0
            ReturnDetectedSegmentIndex = -1
            If SEGS Is Nothing Then Exit Function
            For i = 0 To SEGS.Count - 1
                If SEGS(i).MyDetect.IsSelected Then
                    ReturnDetectedSegmentIndex = i
                    Exit For
                End If
            Next
L0:
        End Function


        ''' <summary>
        ''' Finds the bracing line on the first detected segment whose elevation, at the cursor's
        ''' position along that segment, lies within TOL_DZ of Z, and returns its tag or Nothing.
        ''' </summary>
        Public Function ReturnDetectedBraceLineTagAtElevation(ByRef Z As Double, ByRef TOL_DZ As Double, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef xCUR As Double, ByRef yCUR As Double, ByRef P3 As Project3D_Deep) As String
            If SEGS Is Nothing Then

            Else
                Dim MYD As List(Of Integer) = DetectWallSegments3D(SEGS, MyX, MyY, ChangeHasOccured)
                If MYD IsNot Nothing Then
                    If MYD.Count > 0 Then
                        If SEGS(MYD(0)).BracingLines.Count > 0 Then
                            ' This is the distance along the segment from its start to the
                            ' cursor's projection; each bracing line's elevation is sampled at
                            ' this distance, since it can vary along the line.
                            Dim X As Double = SEGS(MYD(0)).DistanceFromStartAtProjection(xCUR, yCUR, P3.NODES, P3.NODES_VAR)
                            For i As Integer = 0 To SEGS(MYD(0)).BracingLines.Count - 1
                                Dim BL As BracingLine3D = SEGS(MYD(0)).BracingLines(i)
                                Dim ELV As Double = BL.GetElevationAtL(X, False, Nothing)
                                ' The first match wins, so when two lines fall within the
                                ' tolerance the lower list index is returned.
                                If VAL_IsWithinTolerance(ELV, Z, TOL_DZ) Then
                                    Return SEGS(MYD(0)).BracingLines(i).Tag
                                End If
                            Next
                        End If
                    End If
                End If
                ' Reached when nothing is detected or no line matches; when SEGS is Nothing the
                ' function also returns Nothing, the String default.
                Return Nothing
            End If
        End Function


        ''' <summary>
        ''' Splits segment iSEG at the cursor's projection into two segments that share a new node:
        ''' the first half keeps index iSEG and the original tag, and the second half takes iSEG+1
        ''' and a fresh tag.
        ''' </summary>
        Public Sub SplitSegment(ByRef iSEG As Integer, ByRef MyXcur As Double, ByRef MyYcur As Double,
                                ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                ByRef MyWallPerimeterIndex As Integer, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            'ADD NODE AT THE SPLIT LOCATION
            Dim NA As New NODE(False), NB As New NODE(False)
            With SEGS(iSEG)
                ' Each endpoint reads its coordinates from the fixed node list NN or from the
                ' variable node list NV, depending on IsVar1 and IsVar2.
                If Not .IsVar1 Then
                    NA.X = NN(.N1).X : NA.Y = NN(.N1).Y
                Else
                    NA.X = NV(.N1).X : NA.Y = NV(.N1).Y
                End If
                If Not .IsVar2 Then
                    NB.X = NN(.N2).X : NB.Y = NN(.N2).Y
                Else
                    NB.X = NV(.N2).X : NB.Y = NV(.N2).Y
                End If
            End With
            Dim NSPLIT As New NODE(True)
            ' The cursor is projected onto the line through both endpoints, so the split point
            ' lies on the segment's line even when the click is off it.
            MOD_Math.Projection_PointToLine(NA.X, NA.Y, NB.X, NB.Y,
                MyXcur, MyYcur, NSPLIT.X, NSPLIT.Y)

            ' L1 is the split distance from the start and drives both the bracing-line cut and the
            ' waler reassignment; for example, endpoints (0,0) and (10,0) with the cursor at (4,3)
            ' give NSPLIT (4,0), L1 = 4 and L2 = 6.
            Dim L1 As Double = Node_Distance(NA, NSPLIT)
            Dim L2 As Double = Node_Distance(NB, NSPLIT)
            ' The new node index equals the old NN.Count, which is the slot NSPLIT takes when
            ' appended; with 12 nodes it becomes index 12, named "N12".
            Dim MyINDEX As Integer = NN.Count - 1
            MyINDEX += 1
            NSPLIT.Name = "N" & MyINDEX
            NN.Add(NSPLIT)


            Dim mynewTAG As String = SEGS(iSEG).Tag
            Dim iSEGNEW As Integer = iSEG + 1

            ' Inserting at iSEG pushes the original segment to index iSEGNEW; the inserted segment
            ' is built with the original tag, and the shifted original receives a new tag just
            ' below.
            SEGS.Insert(iSEG, New WallSegment(mynewTAG))

            SEGS(iSEGNEW).Copy(SEGS(iSEG), True, mynewTAG, P3, True)
            ' Only the second half gets a new tag, so anything that refers to the segment by the
            ' original tag now refers to the first half.
            SEGS(iSEGNEW).Tag = GetNextAvailableSegmentTag()

            Dim MyBraceTAGS_before As New List(Of String)
            ' This fills MyBraceTAGS_before, which ReassignWalersConnectedByTagDueToSplit matches
            ' against the walers' bracing-line tags; without it the list stays empty and no waler
            ' is reassigned.
            SEGS(iSEGNEW).ResetBracingLineTags(MyBraceTAGS_before, P3)

            Dim iSegSplit As Integer = SEGS.Count - 1

            ' The first half now ends at the split node and the second half starts there; both
            ' ends are marked non-variable because the new node lives in NN.
            SEGS(iSEG).EndPT.N1 = MyINDEX
            SEGS(iSEG).EndPT.NodeTAG = NSPLIT.TAG
            SEGS(iSEG).EndPT.IsVAR = False

            SEGS(iSEGNEW).StartPT.N1 = MyINDEX
            SEGS(iSEGNEW).StartPT.IsVAR = False
            SEGS(iSEGNEW).StartPT.NodeTAG = NSPLIT.TAG
            ' The second half gets its own detection path instead of sharing selection state with
            ' the first half.
            SEGS(iSEGNEW).MyDetect = New DetectionPath
            SEGS(iSEGNEW).Name = "WS" & iSegSplit

            'MAKE SURE ANY WALER CONNECTED TO A BRACELINE IN THE FIRST SEGMENT
            'IS REASSIGNED TO THE CORRECT BRACINGLINE AND ADJUSTED IN COORDINATE

            ReassignWalersConnectedByTagDueToSplit(MyBraceTAGS_before, L1, P3.WaleSegments, SEGS(iSEGNEW))

            'ASSIGN BRACELINES ON EITHER SIDE

            If SEGS(iSEG).BracingLines.Count > 0 Then
                ' Each bracing line i is cut at L1, with the part before going to line i of the
                ' first half and the rest to line i of the second half; this relies on both halves
                ' holding the same number of lines in the same order.
                For i As Integer = 0 To SEGS(iSEG).BracingLines.Count - 1
                    Dim MyBLS As New List(Of BracingLine3D)
                    MyBLS = SEGS(iSEG).BracingLines(i).SplitBracingLine(L1)
                    MyBLS(0).CopyTo(SEGS(iSEG).BracingLines(i), True)
                    MyBLS(1).CopyTo(SEGS(iSEGNEW).BracingLines(i), True)
                Next
                ' Coordinates are recomputed only after both halves have their new ends and their
                ' line pieces.
                SEGS(iSEG).ResetBracingLineCoordinates(P3)
                SEGS(iSEGNEW).ResetBracingLineCoordinates(P3)
            End If
            ''PUSH OUT THAT ITEMS IN THE LIST OF WALERS IF SPLIT LOCATION
            ''IS LESS THAN THE STARTING POINT OF THE WALER
            SplitWalersBelongingToSegment(iSEG, P3.WaleSegments, MyWallPerimeterIndex, L1, L2, MyINDEX, iSEGNEW, NN, NV, WP, P3)


            ' With UsePerimeterOnly set, the split node is also added to the perimeter polygon: it
            ' is appended at the end when the second half closes back onto the perimeter's first
            ' node, and otherwise inserted at position iSEG+1.
            If UsePerimeterOnly Then
                If SEGS(iSEGNEW).EndPT.N1 = P3.Perimeters3D(PER_Index).N1(0) Then
                    P3.Perimeters3D(PER_Index).AddNode(MyINDEX, NN(MyINDEX).TAG, False)
                Else
                    Perimeter3D_InsertNode(P3.Perimeters3D(PER_Index), iSEG + 1, MyINDEX, False, 0.0, NN(MyINDEX).TAG)
                End If
            End If
            Dim MyOutput As New List(Of WallSegment)({SEGS(iSEG), SEGS(iSEGNEW)})
            ' One full model refresh runs after segments, nodes, bracing lines and walers have all
            ' been rewritten.
            P3.UpdateAllInModel(True)
        End Sub

        ''' <summary>
        ''' Cuts each waler on segment iSEG, except walers hung on bracing lines, at the split
        ''' point; the original waler keeps the first half, a new waler appended to WL3 takes the
        ''' second, and each attached strut or anchor goes to the half that contains its offset.
        ''' </summary>
        Private Sub SplitWalersBelongingToSegment(ByRef iSEG As Integer, ByRef WL3 As List(Of WaleSegment), ByRef MyWallPerimeterIndex As Integer,
                                                  ByRef L1 As Double, ByRef L2 As Double, ByRef iNP As Integer, iSEGNEW As Integer,
                                                  ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep
                                                  )
            ' The split added a segment, so walers on segments after iSEG move up one index;
            ' walers on iSEG itself stay there and are split below.
            PushWaleWallSegmentIndexesUp(WL3, iSEG, MyWallPerimeterIndex)

            Dim MyWList As New ArrayList
            ' The list is taken before any waler is appended, so the new halves added in the loop
            ' are never split again.
            MyWList = GenerateWalerSegmentArray(WL3, MyWallPerimeterIndex, iSEG)
            If MyWList.Count = 0 Then Exit Sub
            Dim X As Integer
            Dim iXNEW As Integer, iA3 As Integer
            For nW As Integer = 0 To MyWList.Count - 1
                X = MyWList(nW)
                With WL3(X)
                    ' This is the length of the whole original waler, measured before its end
                    ' moves to the split node; it is used below to re-measure offsets on the
                    ' second half.
                    Dim xLiMax As Double = .ReturnLength(NN, NV, WP, WL3, False)
                    Dim MyXOFF1() As Double = Nothing
                    Dim MyTypes() As Integer = Nothing
                    Dim SST() As Integer = Nothing
                    Dim SIX() As Integer = Nothing
                    ' These two calls fill parallel arrays with one entry per attached item: the
                    ' offset along the waler, the type (0 strut, 1 anchor), which end is attached
                    ' (0 start, 1 end) and the item's index.
                    WL3(X).PositionStrutArrays(P3.Struts3D, 0, MyXOFF1, MyTypes, SST, X, SIX, True, NN, NV, WP, WL3, False)
                    WL3(X).PositionAnchorArrays(P3.Anchors3D, 0, MyXOFF1, MyTypes, SST, X, SIX, xLiMax, True, NN, NV, WP, WL3, False)

                    ' A waler is appended and then overwritten with a copy of waler X, so the new
                    ' half inherits the original's properties.
                    AddWalerSegment(WL3, True, P3)
                    iXNEW = WL3.Count - 1
                    WL3(X).CopyTo(WL3(iXNEW), False, P3)
                    WL3(iXNEW).Name = WL3(iXNEW).Name & "-" & iXNEW
                    ' The original now ends at the split node and the new waler starts there; node
                    ' tags are refreshed only for non-variable ends, because iNP indexes NN.
                    WL3(X).EndPT.N1 = iNP
                    If Not WL3(X).EndPT.IsVAR Then WL3(X).EndPT.NodeTAG = NN(iNP).TAG
                    WL3(iXNEW).WS_Index = iSEGNEW

                    WL3(iXNEW).StartPT.N1 = iNP
                    If Not WL3(iXNEW).StartPT.IsVAR Then WL3(iXNEW).StartPT.NodeTAG = NN(iNP).TAG

                    'MAKE SURE END WALER INDEX AND START WALER INDEX ARE ASSIGNED TO THE NEW CREATED WALERS
                    'WHERE EUAL TO ITERATION NUMBER
                    'MAKE SURE NEW END WALER INDEX IS ASSIGNED TO WALER STRUCTURE
                    'THAT IS ATTACHED TO THE SECOND HALF OF THE SPLIT
                    If WL3(X).EndWalerIndex >= 0 Then
                        ' When the original was joined at its end, any waler that starts at the
                        ' new half's end node and was linked to X is relinked to the new half, and
                        ' the new half's end link is pointed back at that waler.
                        For i As Integer = 0 To iXNEW - 1
                            If i <> X Then
                                If WL3(i).StartWalerIndex = X Then
                                    If WL3(i).N1 = WL3(iXNEW).N2 Then
                                        WL3(i).StartWalerIndex = iXNEW
                                        WL3(i).StartWalerTag = WL3(iXNEW).Tag
                                        WL3(iXNEW).EndWalerIndex = i
                                        WL3(iXNEW).EndWalerTag = WL3(i).Tag
                                    End If
                                End If
                                ' A waler whose end was linked to X and whose end node matches the
                                ' new half's end node now links to the new half instead.
                                If WL3(i).EndWalerIndex = X Then
                                    If WL3(i).N2 = WL3(iXNEW).N2 Then
                                        WL3(i).EndWalerIndex = iXNEW
                                        WL3(i).EndWalerTag = WL3(iXNEW).Tag
                                    End If
                                End If
                            End If
                        Next
                    End If

                    'CHECK AND REASSIGN ANY WALER CONNECTED TO SECOND HALF OF SPLIT TO SECOND WALER SEGMENT
                    WL3(X).EndWalerIndex = iXNEW
                    ' With X ending into iXNEW and iXNEW starting from X, a walk along the end
                    ' links passes from the first half into the second.
                    WL3(iXNEW).StartWalerIndex = X

                    ' MyXOFF1 stays Nothing unless the position calls above filled it, and in that
                    ' case no struts or anchors are reassigned.
                    If MyXOFF1 IsNot Nothing Then
                        For i As Integer = 0 To MyXOFF1.GetUpperBound(0)
                            iA3 = SIX(i)             'GET INDEX OF OBJECT STRUT OR ANCHOR
                            ' Items beyond L1 move to the new half: their node becomes the second
                            ' half's far end N2 and their offset becomes xLiMax minus the old
                            ' offset, so xLiMax = 10 with an anchor at 7 gives 3. Items at or
                            ' before L1 stay on X.
                            If MyXOFF1(i) > L1 Then
                                Select Case MyTypes(i)
                                    Case 0 ' ONLY STRUTS THAT BELONG TO SECOND SEGMENT IN SECOND HALF OF SPLIT
                                        ' Every item reassigned in either branch is also set
                                        ' UserActive.
                                        P3.Struts3D(iA3).UserActive = True
                                        Select Case SST(i)
                                            Case 0                      'START OF STRUT
                                                P3.Struts3D(iA3).WL1_Index = iXNEW
                                                P3.Struts3D(iA3).WL1_TAG = WL3(iXNEW).Tag
                                                P3.Struts3D(iA3).N1 = SEGS(iSEGNEW).N2
                                                P3.Struts3D(iA3).OFFset1 = (xLiMax - MyXOFF1(i))
                                            Case 1          'END OF STRUT
                                                P3.Struts3D(iA3).WL2_Index = iXNEW
                                                P3.Struts3D(iA3).WL2_TAG = WL3(iXNEW).Tag
                                                P3.Struts3D(iA3).N2 = SEGS(iSEGNEW).N2
                                                P3.Struts3D(iA3).OFFset2 = (xLiMax - MyXOFF1(i))
                                        End Select
                                    Case 1
                                        P3.Anchors3D(iA3).UserActive = True
                                        Select Case SST(i)
                                            Case 0                      'START OF ANCHOR
                                                P3.Anchors3D(iA3).WS_Index1 = iXNEW
                                                P3.Anchors3D(iA3).StartWalerTag = WL3(iXNEW).Tag
                                                P3.Anchors3D(iA3).N1 = SEGS(iSEGNEW).N2
                                                P3.Anchors3D(iA3).Xoff1 = (xLiMax - MyXOFF1(i))
                                            Case 1          'END OF ANCHOR
                                                P3.Anchors3D(iA3).WS_Index2 = iXNEW
                                                P3.Anchors3D(iA3).EndWalerTag = WL3(iXNEW).Tag
                                                P3.Anchors3D(iA3).N2 = SEGS(iSEGNEW).N2
                                                P3.Anchors3D(iA3).Xoff2 = (xLiMax - MyXOFF1(i))
                                        End Select
                                    ' Entries of type 2 are left untouched.
                                    Case 2
                                End Select
                            Else                                            'IF ON FIRST SEGMENT IN FIRST HALF OF SPLIT
                                'MAKE SURE THAT CONNECTED STREUTS AND STRUTS ARE CONNECTED BACK TO THE PROPER END OF THE FIRST SEGMENT
                                'AND THE X-COORDINATE REMAINS THE SAME
                                Select Case MyTypes(i)
                                    Case 0
                                        P3.Struts3D(iA3).UserActive = True
                                        Select Case SST(i)
                                            Case 0                      'START OF STRUT
                                                P3.Struts3D(iA3).WL1_Index = X
                                                If X >= 0 Then P3.Struts3D(iA3).WL1_TAG = WL3(X).Tag
                                                ' The first half's start node did not move, so
                                                ' offsets measured from it keep their values.
                                                P3.Struts3D(iA3).N1 = SEGS(iSEG).N1
                                                P3.Struts3D(iA3).OFFset1 = MyXOFF1(i)
                                            Case 1          'END OF STRUT
                                                P3.Struts3D(iA3).WL2_Index = X
                                                If X >= 0 Then P3.Struts3D(iA3).WL2_TAG = WL3(X).Tag
                                                P3.Struts3D(iA3).N2 = SEGS(iSEG).N1
                                                P3.Struts3D(iA3).OFFset2 = MyXOFF1(i)
                                        End Select
                                    Case 1
                                        P3.Anchors3D(iA3).UserActive = True
                                        Select Case SST(i)
                                            Case 0                      'START OF ANCHOR
                                                P3.Anchors3D(iA3).WS_Index1 = X
                                                If X >= 0 Then P3.Anchors3D(iA3).StartWalerTag = WL3(X).Tag
                                                P3.Anchors3D(iA3).N1 = SEGS(iSEG).N1
                                                P3.Anchors3D(iA3).Xoff1 = MyXOFF1(i)
                                            Case 1          'END OF ANCHOR
                                                P3.Anchors3D(iA3).WS_Index2 = X
                                                If X >= 0 Then P3.Anchors3D(iA3).EndWalerTag = WL3(X).Tag
                                                P3.Anchors3D(iA3).N2 = SEGS(iSEG).N1
                                                P3.Anchors3D(iA3).Xoff2 = MyXOFF1(i)
                                        End Select
                                End Select
                            End If
                        Next
                    End If
                End With
            Next
        End Sub
        ''' <summary>
        ''' A waler hung on one of the split segment's bracing lines that starts at or beyond L1
        ''' moves to the line at the same position on the second half, with its start and end X
        ''' shifted back by L1, so 6..9 becomes 2..5 when L1 = 4. A waler starting before L1 stays
        ''' where it is even if it runs past the split.
        ''' </summary>
        Private Sub ReassignWalersConnectedByTagDueToSplit(ByRef OrigTag As List(Of String), ByRef L1 As Double, ByRef WL As List(Of WaleSegment), ByRef WallSeg As WallSegment)

            If WL.Count = 0 Then Exit Sub
            For i As Integer = 0 To WL.Count - 1
                If WL(i).ConnectToBracingLine Then
                    For iBR As Integer = 0 To OrigTag.Count - 1
                        ' The tag comparison ignores case.
                        If OrigTag(iBR).ToUpper = WL(i).ConnectedBracingLineTag.ToUpper Then
                            If WL(i).X_START.X >= L1 Then
                                WL(i).ConnectedBracingLineTag = WallSeg.BracingLines(iBR).Tag
                                WL(i).X_START.X -= L1
                                WL(i).X_END.X -= L1
                            End If
                        End If
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Returns the WL3 indices of walers on segment iSEG of perimeter MyWallPerimeterIndex,
        ''' skipping walers hung on bracing lines; the list is empty when WL3 is Nothing.
        ''' </summary>
        Public Function GenerateWalerSegmentArray(ByRef WL3 As List(Of WaleSegment), ByRef MyWallPerimeterIndex As Integer, ByRef iSEG As Integer) As ArrayList
            Dim MyArr As New ArrayList
            If WL3 IsNot Nothing Then
                For i As Integer = 0 To WL3.Count - 1
                    If WL3(i).WP_Index = MyWallPerimeterIndex And Not WL3(i).ConnectToBracingLine Then
                        If WL3(i).WS_Index = iSEG Then MyArr.Add(i)
                    End If
                Next
            End If
            Return MyArr
        End Function

        ''' <summary>
        ''' Shifts WS_Index up by one for walers of this perimeter on segments after iSEG; for
        ''' example, with iSEG = 2 a waler on segment 3 moves to 4, while one on segment 2 stays.
        ''' </summary>
        Public Sub PushWaleWallSegmentIndexesUp(ByRef WL3 As List(Of WaleSegment), ByRef iSEG As Integer, ByRef MyWallPerimeterIndex As Integer)
            If WL3 IsNot Nothing Then
                For i As Integer = 0 To WL3.Count - 1
                    If WL3(i).WP_Index = MyWallPerimeterIndex And Not WL3(i).ConnectToBracingLine Then
                        If WL3(i).WS_Index > iSEG Then WL3(i).WS_Index += 1
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Applies the same shift to anchors: each waler end in use whose index is above iWale
        ''' moves up one, to follow a waler inserted after iWale.
        ''' </summary>
        Public Sub PushWaleAnchor3DSegmentIndexesUp(ByRef A3() As Anchor3D, ByRef iWale As Integer)
            If A3 IsNot Nothing Then
                For i = 0 To A3.GetUpperBound(0)
                    If A3(i).UseWale1 Then If A3(i).WS_Index1 > iWale Then A3(i).WS_Index1 += 1
                    If A3(i).UseWale2 Then If A3(i).WS_Index2 > iWale Then A3(i).WS_Index2 += 1
                Next
            End If
        End Sub

        ''' <summary>
        ''' Appends a waler with a fresh detection path, SP_Index -1 and the default name "Waler n"
        ''' when unnamed; with OptCopyLast and an earlier entry present, the previous waler is then
        ''' copied onto it, after these defaults are set.
        ''' </summary>
        Public Sub AddWalerSegment(ByRef WL3 As List(Of WaleSegment), ByRef OptCopyLast As Boolean, ByRef P3 As Project3D_Deep)
            Dim iX As Integer = -1
            WL3.Add(New WaleSegment(True, P3))

            iX = WL3.Count - 1
            WL3(iX).DetectPath = New DetectionPath
            WL3(iX).SP_Index = -1
            If WL3(iX).Name = "" Then WL3(iX).Name = "Waler " & iX
            If iX > 0 And OptCopyLast Then
                WL3(iX - 1).CopyTo(WL3(iX), False, P3)
            End If
        End Sub
        Public Sub AddWalerSegmentToWallSegmentIndex(ByRef WL3 As List(Of WaleSegment),
                                                     ByRef OptCopyLast As Boolean,
                                                     ByRef P3 As Project3D_Deep,
                                                     ByRef iSEG As Integer, ByRef iWP As Integer,
                                                     ByRef ELsp As Double, ByRef MyN0 As Integer,
                                                     ByRef nST As Integer,
                                                     ByRef MySectionType As Integer, ByRef MySecIndx As Integer
                                                     )

            Dim nNew As Integer

            AddWalerSegment(WL3, OptCopyLast, P3)
            ' The index comes from Project3D.WaleSegments rather than from WL3, so the waler
            ' configured below is the last entry of that list.
            nNew = Project3D.WaleSegments.Count - 1


            With Project3D.WaleSegments(nNew)
                ' The name encodes the perimeter, the segment and the elevation to three decimals;
                ' for example, iWP 0, iSEG 2 and ELsp -3.14159 give "W0-2-EL-3.142".
                .Name = "W" & iWP & "-" & iSEG & "-EL" & Math.Round(ELsp, 3)
                .StartPT.N1 = SEGS(iSEG).N1
                .EndPT.N1 = SEGS(iSEG).N2
                .WS_Index = iSEG
                .WP_Index = iWP
                .WL_Index = MySecIndx
                .SP_Index = 0
                .WalerSectionType = MySectionType
                .Z = ELsp
                ' The new waler is linked to no other waler at either end; an index of -1 with an
                ' empty tag means no link.
                .StartWalerIndex = -1
                .EndWalerIndex = -1
                .EndWalerTag = ""
                .StartWalerTag = ""
                ' IsActive spans 0 to nST, but only entries MyN0 to nST are set True, so entries
                ' below MyN0 keep the Boolean default, False.
                ReDim .IsActive(nST)
                For I = MyN0 To nST
                    .IsActive(I) = True
                Next
            End With
        End Sub

        ''' <summary>
        ''' Returns True unless UserActive is set and IsActive exists; in that case it reads the
        ''' entry at MYN, capped at the last index, so IsActive(0..3) with MYN = 5 reads
        ''' IsActive(3).
        ''' </summary>
        Public Function IsActiveGeneral(ByRef MYN As Integer) As Boolean
            Dim _ActiveGeneral As Boolean = True
            If UserActive Then
                If IsActive IsNot Nothing Then _ActiveGeneral = IsActive(Min(MYN, IsActive.GetUpperBound(0)))
            End If
            Return _ActiveGeneral
        End Function
        ''' <summary>
        ''' Removes every segment touching the given node, along with the walers on those segments;
        ''' the indices are sorted and removed from the highest down, so each removal leaves the
        ''' lower pending indices valid.
        ''' </summary>
        Public Sub DeleteWallSegmentsAndItemsAttachedToNode(ByRef indxNodeDel As Integer, ByRef IsVAR As Boolean, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyPERindex As Integer, ByRef P3 As Project3D_Deep)
            Dim MySEGS_Del As New ArrayList
            Dim MyTagsForDeletedStrutItems As New ArrayList
            MySEGS_Del = ReturnWallSegmentsConnectedToNodeIndx(indxNodeDel, IsVAR)
            MySEGS_Del.Sort()
            Dim iXDEL As Integer
            For i As Integer = MySEGS_Del.Count - 1 To 0 Step -1
                iXDEL = MySEGS_Del(i)
                ' Each call also regenerates steel connections and refreshes the model, so that
                ' work runs once per removed segment.
                RemoveSegment3D(iXDEL, MyPERindex, P3)
            Next
        End Sub

        ''' <summary>
        ''' Deletes each waler on segment iDEL of perimeter MyPERindex, deleting the anchors and
        ''' struts on it first, and repeats the query until it returns no walers.
        ''' </summary>
        Public Sub RemoveItemsRelatedToSegmentIndex(ByRef iDEL As Integer, ByRef MyPERindex As Integer, ByRef P3 As Project3D_Deep)
            If P3.WaleSegments Is Nothing Then Exit Sub
            Dim ItmArr As New ArrayList
            Do
                ItmArr = ReturnWalersConnectedToSegment(P3.WaleSegments, iDEL, MyPERindex, P3)
                ItmArr.Sort()
                If ItmArr.Count > 0 Then
                    Dim iSPW As Integer
                    For i As Integer = 0 To ItmArr.Count - 1
                        ' Earlier deletions in the same pass shift later walers down, so the i-th
                        ' sorted index is reduced by i; for example, [2, 5, 7] deletes at 2, 4 and
                        ' 5.
                        iSPW = ItmArr(i) - i
                        WaleSegment.DeleteItemsConnectedToWaleIndex(iSPW, P3.Anchors3D, P3.Struts3D, False, P3)
                        WaleSegment.Delete_WaleSegment3D(P3.WaleSegments, iSPW, False, P3, True)
                    Next
                    ItmArr.Clear()
                Else
                    Exit Do
                End If
            Loop
        End Sub
        ''' <summary>
        ''' Collects walers whose GetWallPerimeterIndex resolves to this perimeter and segment; the
        ''' segment number comes back through the ByRef iSegment argument.
        ''' </summary>
        Public Function ReturnWalersConnectedToSegment(ByRef WL3 As List(Of WaleSegment), ByRef iSEG As Integer, ByRef MyPERindex As Integer, ByRef P3 As Project3D_Deep) As ArrayList
            Dim MyARR As New ArrayList
            If WL3 Is Nothing Then Return MyARR
            Dim iPerimeter As Integer, iSegment As Integer
            For i As Integer = 0 To WL3.Count - 1
                iPerimeter = WL3(i).GetWallPerimeterIndex(iSegment, P3.WallPerimeters)
                If iPerimeter = MyPERindex And iSegment = iSEG Then
                    MyARR.Add(i)
                End If
            Next
            Return MyARR
        End Function
        ''' <summary>
        ''' Returns the indices of segments touching the node, in ascending order; IsVAR selects
        ''' whether indxNodeDel refers to a variable node.
        ''' </summary>
        Public Function ReturnWallSegmentsConnectedToNodeIndx(ByRef indxNodeDel As Integer, ByRef IsVAR As Boolean) As ArrayList
            Dim MyARR As New ArrayList
            If SEGS Is Nothing Then Return MyARR
            For X = 0 To SEGS.Count - 1
                If SEGS(X).IsConnectedToNodeIndex(indxNodeDel, IsVAR) Then MyARR.Add(X)
            Next
            Return MyARR
        End Function
        ''' <summary>
        ''' Works like the function above but returns a List and can leave out one segment index; a
        ''' negative skip value turns the filter off.
        ''' </summary>
        Public Function ReturnWallSegmentsConnectedToNodeIndxList(ByRef indxNodeDel As Integer, ByRef IsVAR As Boolean, Optional SegmentIndexToSkip As Integer = -1) As List(Of Integer)
            Dim MyARR As New List(Of Integer)
            If SEGS Is Nothing Then
                'RETURN EMPTY
            Else
                If SegmentIndexToSkip < 0 Then
                    For i As Integer = 0 To SEGS.Count - 1
                        If SEGS(i).IsConnectedToNodeIndex(indxNodeDel, IsVAR) Then MyARR.Add(i)
                    Next
                Else
                    For i As Integer = 0 To SEGS.Count - 1
                        If Not i = SegmentIndexToSkip Then
                            If SEGS(i).IsConnectedToNodeIndex(indxNodeDel, IsVAR) Then MyARR.Add(i)
                        End If
                    Next
                End If
            End If
            Return MyARR
        End Function
        ''' <summary>
        ''' Returns the segments touching wseg's start node, matched by its node index and variable
        ''' flag; a non-empty SegmentTagIndexToSkip leaves out the segment with that tag, for
        ''' example wseg's own tag.
        ''' </summary>
        Public Function ReturnWallSegmentsConnectedToStart(ByRef wseg As WallSegment, Optional SegmentTagIndexToSkip As String = "") As List(Of WallSegment)
            Dim MyARR As New List(Of WallSegment)
            If SEGS Is Nothing Then
                'RETURN EMPTY
            Else
                Dim MyIndx As Integer = wseg.N1
                Dim MYVAR As Boolean = wseg.IsVar1
                If SegmentTagIndexToSkip = "" Then
                    For i As Integer = 0 To SEGS.Count - 1
                        If SEGS(i).IsConnectedToNodeIndex(MyIndx, MYVAR) Then MyARR.Add(SEGS(i))
                    Next
                Else
                    For i As Integer = 0 To SEGS.Count - 1
                        If Not SEGS(i).Tag = SegmentTagIndexToSkip Then
                            If SEGS(i).IsConnectedToNodeIndex(MyIndx, MYVAR) Then MyARR.Add(SEGS(i))
                        End If
                    Next
                End If
            End If
            Return MyARR
        End Function
    End Class

End Module
End Namespace
