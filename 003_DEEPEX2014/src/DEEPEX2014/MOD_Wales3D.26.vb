Option Explicit On
Imports GeometryLibNet3D
Imports DEEPEX2014.MOD_SolvePlanarFrame2D
Imports OpenTK

Namespace DEEPEX2014
Partial Module MOD_Wales3D


    Partial Public Class WaleSegment


        ' now different versions


        Public Function PlacePilePointLoadsWithAdjacentWalls(ByRef MyN As Integer, ByRef LP As List(Of Double), ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As List(Of Double)


            Dim LPLOADS As New List(Of Double)
            LPLOADS = PlacePilePointLoadsBase(MyN, LP)


            ' Only a start index of exactly -3 takes the load from wall segments meeting at the
            ' start node. That load is added onto the first point load.
            If Me.StartWalerIndex = -3 And LPLOADS.Count > 0 Then
                Dim Qend As Double = 0

                Qend = Me.CalculateLineLoadDueToAdjWallSegmentsPointLoad(MyN, N1, WP, NN, NV, 0)
                LPLOADS(0) += Qend


            End If

            ' The end case mirrors the start: the adjacent load is added to the last load entry.
            If Me.EndWalerIndex = -3 And LPLOADS.Count > 0 Then
                Dim Qend As Double = 0
                Dim iend As Integer
                iend = Math.Min(LP.Count, LPLOADS.Count) - 1
                Qend = Me.CalculateLineLoadDueToAdjWallSegmentsPointLoad(MyN, N2, WP, NN, NV, iend)
                LPLOADS(iend) += Qend
            End If


            Return LPLOADS

        End Function

        Public Function PlacePilePointLoadsWithAdjacentWallsForBracingLine(ByRef MyN As Integer, ByRef LP As List(Of Double), ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As List(Of Double)


            Dim LPLOADS As New List(Of Double)
            LPLOADS = PlacePilePointLoadsBase(MyN, LP)


            If Me.StartWalerIndex = -3 And LPLOADS.Count > 0 Then
                Dim Qend As Double = 0

                Qend = Me.CalculateLineLoadDueToAdjWallSegmentsPointLoad(MyN, N1, WP, NN, NV, 0)
                LPLOADS(0) += Qend


            End If

            If Me.EndWalerIndex = -3 And LPLOADS.Count > 0 Then
                Dim Qend As Double = 0
                Dim iend As Integer
                iend = Math.Min(LP.Count, LPLOADS.Count) - 1
                Qend = Me.CalculateLineLoadDueToAdjWallSegmentsPointLoad(MyN, N2, WP, NN, NV, iend)
                LPLOADS(iend) += Qend
            End If


            Return LPLOADS

        End Function

        Public Function PlacePilePointLoadsBase(ByRef MyN As Integer, ByRef LP As List(Of Double)) As List(Of Double)


            Dim LPLOADS As New List(Of Double)
            ' An empty LP returns Nothing, not an empty list.
            If LP.Count = 0 Then Return Nothing


            Dim i1, i2, i, iMid As Integer
            Dim Q As Double

            i1 = 0

            Dim LMAX As Double = MyWaler.l(MyWaler.l.GetUpperBound(0))
            Dim LP2 As Double
            i2 = LP.Count - 1   'STOP ONE RESACE STOP ONE SPACE AWAY FROM END WALE NODE
            Dim i22 As Integer = MyWaler.l.GetUpperBound(0)
            Dim ix As Integer
            For i = 0 To i2 - 1
                ix = Find_iAtX(LP(i))
                If ix >= 0 And ix <= i22 Then

                    ' Each pile takes the wale from the previous midpoint to the midpoint with the
                    ' next pile, capped at the wale end. Example: piles at 2 and 6 on a wale 10
                    ' long with a uniform 5 per length give 4 × 5 = 20 and 6 × 5 = 30, which sum
                    ' to the full 50.
                    LP2 = System.Math.Min(0.5 * (LP(i) + LP(i + 1)), LMAX)
                    iMid = Find_iAtX(LP2)
                    Q = Me.IntegrateWalerLineLoad(i1, iMid, MyN)
                    LPLOADS.Add(Q)
                    i1 = iMid
                End If
            Next


            ' Now add the final segment
            i = i2  ' i2 = no of piles -1
            ix = Find_iAtX(LP(i))
            If ix >= 0 And ix <= i22 Then
                ' The last pile takes everything from the last midpoint to the final wale node, so
                ' no load beyond the last pile is lost.
                Q = Me.IntegrateWalerLineLoad(i1, i22, MyN) ' there should be no upper limit on this one
                LPLOADS.Add(Q)
            End If

            Return LPLOADS


        End Function

        Public Function PlacePilePointLoadsBaseWithLimits(ByRef MyN As Integer, ByRef LP As List(Of Double), ByRef i1LIM As Integer, ByRef i2LIM As Integer) As List(Of Double)


            Dim LPLOADS As New List(Of Double)
            If LP.Count = 0 Then Return Nothing


            Dim i1, i2, i, iMid As Integer
            Dim Q As Double

            i1 = i1LIM

            ' The upper limit is capped at the last wale node so a larger i2LIM cannot index past
            ' the arrays. Integration starts at i1LIM, not at 0.
            Dim i22 As Integer = System.Math.Min(i2LIM, MyWaler.l.GetUpperBound(0))
            Dim LMAX As Double = MyWaler.l(i22)
            Dim LP2 As Double
            i2 = LP.Count - 1   'STOP ONE RESACE STOP ONE SPACE AWAY FROM END WALE NODE
            Dim ix As Integer
            For i = 0 To i2 - 1
                ix = Find_iAtX(LP(i))
                If ix >= 0 And ix <= i22 Then

                    LP2 = System.Math.Min(0.5 * (LP(i) + LP(i + 1)), LMAX)
                    iMid = Find_iAtX(LP2)
                    Q = Me.IntegrateWalerLineLoad(i1, iMid, MyN)
                    LPLOADS.Add(Q)
                    i1 = iMid
                End If
            Next


            ' Now add the final segment
            i = i2  ' i2 = no of piles -1
            ix = Find_iAtX(LP(i))
            If ix >= 0 And ix <= i22 Then
                Q = Me.IntegrateWalerLineLoad(i1, i22, MyN) ' there should be no upper limit on this one
                LPLOADS.Add(Q)
            End If

            Return LPLOADS


        End Function


        Private Function CalculateLineLoadDueToAdjWallSegmentsPointLoad(ByRef MyN1 As Integer, ByRef nodeEND1 As Integer, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef i1 As Integer) As Double
            Dim QEND As Double

            Dim iWP, iSEGSConnected, iWS_CONNECTED As Integer
            Dim Q As Double
            For iWP = 0 To WP.Count - 1
                Dim N1 As Integer
                ' The stage is clamped to the last entry of IsActive, so stages beyond it reuse
                ' the last state instead of going out of range.
                N1 = Math.Min(MyN1, WP(iWP).IsActive.GetUpperBound(0))

                If WP(iWP).IsActive(N1) Then

                    Dim SEGS As New List(Of Integer)
                    SEGS = WP(iWP).GenerateListOfConnectedWallSegments(nodeEND1)
                    ' there should ALWAYS be one wall segment on EITHER side of the END NODE

                    If SEGS.Count > 0 Then
                        For iSEGSConnected = 0 To SEGS.Count - 1
                            iWS_CONNECTED = SEGS(iSEGSConnected)
                            ' The segment itself is skipped so its own load is not added again.
                            ' Contributions from every active perimeter that connects to the node
                            ' are summed.
                            If iWP <> Me.WP_Index Or iWS_CONNECTED <> Me.WS_Index Then
                                Q = Me.CalculateLineLoadDueToAdjWallSeg(N1, WP, WP(iWP).SEGS(iWS_CONNECTED), NN, NV, i1)
                                QEND += Q
                            End If
                        Next
                    End If
                End If

            Next


            Return QEND
        End Function

        Public Function IntegrateWalerLineLoad(ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyN As Integer) As Double
            Dim i As Integer
            Dim Q As Double
            ' This is the trapezoid rule on wj over each wale interval: wj of 10 and 12 over an
            ' interval of 0.5 adds 5.5. When i1 >= i2 the loop does not run and the result is 0.
            For i = i1 To i2 - 1
                ' this will give the total point load for a row of piles, NOT the load per metre along the wale / bracing line
                Q += 0.5 * (Me.MyWaler.RES(MyN).wj(i) + Me.MyWaler.RES(MyN).wj(i + 1)) * (Me.MyWaler.l(i + 1) - Me.MyWaler.l(i))
            Next

            Return Q

        End Function


        Public Sub PlacePilePointLoadsWithinLimits(ByRef MyN As Integer, ByRef P3 As Project3D_Deep, ByRef Loffset As Double, ByRef i1LIM As Integer, ByRef i2LIM As Integer, ByRef MySEG As WallSegment)
            Dim LP As New List(Of Double)
            Select Case Me.LoadAnalysisMode
                Case 0 ' tributary area
                    ' Mode 0 uses only items of types 0 and 3, mode 1 passes an empty filter, and
                    ' mode 2 leaves the wale untouched.
                    LP = MySEG.GetPositionOfSingleWallItems(Me.Z, New List(Of Integer) From {0, 3}, P3)
                    If LP.Count = 0 Then Exit Sub
                Case 2 ' manual
                    Exit Sub
                Case 1
                    LP = MySEG.GetPositionOfSingleWallItems(Me.Z, New List(Of Integer), P3)
                    If LP.Count = 0 Then Exit Sub
            End Select

            If LP.Count = 0 Then
                Exit Sub
            End If

            ' The base routine pairs each position with the next one to find midpoints, so
            ' positions must be ascending. Unsorted input would give negative tributary lengths.
            ' Adding the offset after sorting keeps the order.
            LP.Sort()

            ' adjust load positions by adding offset to start
            If Loffset <> 0 Then Mod_Math.ListAddVal(LP, Loffset)

            Dim LPLOADS As New List(Of Double)
            ' LP is a list of all the location next to the wall where there is an upward point load 
            LPLOADS = Me.PlacePilePointLoadsBaseWithLimits(MyN, LP, i1LIM, i2LIM)

            ' WE HAVE CALCULATED   THE UPWARD POINT LOADS NEXT TO THE WALE
            ' Must adjust these LOADS TO TAKE INTO ACCOUNT THE WALE LOADS ADJACENT TO THE LOAD POINTS (from adjacent wall segments)
            Dim i As Integer
            Dim ix As Integer
            ' remove loads put back to 0
            Me.MyWaler.RES(MyN).QL(i1LIM) = 0
            Me.MyWaler.RES(MyN).QL(i2LIM) = 0
            ' LPLOADS skips positions whose index falls outside the wale, so it can be shorter
            ' than LP. Only the common count is written.
            For i = 0 To Math.Min(LP.Count - 1, LPLOADS.Count - 1)
                ix = Find_iAtX(LP(i))

                Me.MyWaler.RES(MyN).QL(ix) = LPLOADS(i)
            Next


            ' REMOVE DISTRIBUTED LOADS
            For ix = i1LIM To i2LIM
                Me.MyWaler.RES(MyN).wi(ix) = 0
                Me.MyWaler.RES(MyN).wj(ix) = 0
            Next
        End Sub

        Public Sub PlaceBracketPointLoads(ByRef MyN As Integer, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep, ByRef Loffset As Double, ByRef i1LIM As Integer, ByRef i2LIM As Integer)
            Dim LSTRUTS As List(Of Integer)
            LSTRUTS = Strut3DD.ReturnIndexesAttachedToWalerForStage(P3.Struts3D, Tag, MyN, 4)
            If LSTRUTS Is Nothing Then Exit Sub
            If LSTRUTS.Count = 0 Then Exit Sub
            Dim i As Integer
            Dim ist As Integer
            Dim LP As New List(Of Double)
            ' the distance along the wale ALWAYS starts from the first node  (if there are -V numbers in the wale then there should be a struts there)
            Dim NODES As List(Of NODE) = GetStartEndNodes(NN, NV, P3.WallPerimeters, P3.WaleSegments, True)
            ' This length includes extensions, matching the start node from which all wale
            ' distances are measured.
            Dim dist As Double = Mod_Math.Node_DistancePlan(NODES(0), NODES(1))
            ' dist is the length from the start node to the end node (-V numbers included). 

            For i = 0 To LSTRUTS.Count - 1
                ist = LSTRUTS(i)
                If Not P3.Struts3D(ist).OffsetStartFromEnd Then
                    LP.Add(P3.Struts3D(ist).OFFset1)
                Else
                    ' An offset taken from the end is turned into a distance from the start: a
                    ' length of 12 and an end offset of 3 give 9.
                    LP.Add(dist - P3.Struts3D(ist).OFFset1)
                End If
            Next
            LP.Sort()
            If Loffset <> 0 Then Mod_Math.ListAddVal(LP, Loffset)


            Dim LPLOADS As New List(Of Double)
            ' LP is a list of all the location next to the wall where there is an upward point load 
            ' Now place point loads on the upper waler BASE. 
            LPLOADS = Me.PlacePilePointLoadsWithAdjacentWalls(MyN, LP, WP, NN, NV)
            ' WE HAVE CALCULATED   THE UPWARD POINT LOADS NEXT TO THE WALE
            ' Must adjust these LOADS TO TAKE INTO ACCOUNT THE WALE LOADS ADJACENT TO THE LOAD POINTS (from adjacent wall segments)

            Dim ix As Integer
            ' remove loads put back to 0
            Me.MyWaler.RES(MyN).QL(i1LIM) = 0
            Me.MyWaler.RES(MyN).QL(i2LIM) = 0
            For i = 0 To Math.Min(LP.Count - 1, LPLOADS.Count - 1)
                ix = Find_iAtX(LP(i))
                Me.MyWaler.RES(MyN).QL(ix) = LPLOADS(i)
            Next


            ' REMOVE DISTRIBUTED LOADS
            For ix = i1LIM To i2LIM
                Me.MyWaler.RES(MyN).wi(ix) = 0
                Me.MyWaler.RES(MyN).wj(ix) = 0
            Next
        End Sub

        Public Sub PlacePilePointLoadsForBracingLine(ByRef MyN As Integer, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef BL3 As BracingLine3D, ByRef DS() As DesignSection, ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef WLS As List(Of WaleSegment), ByRef P3 As Project3D_Deep, ByRef OptConsiderWalerEXT As Boolean)
            Dim LP As New List(Of Double)
            Select Case Me.LoadAnalysisMode
                Case 0 ' tributary area
                    LP = WP(WP_Index).SEGS(WS_Index).GetPositionOfSingleWallItems(Me.Z, New List(Of Integer) From {0, 3}, P3)
                    '  If no major piles are found then Add UDL  coming from smaller piles
                    If LP.Count = 0 Then
                        ' just integrate the length of the bracing line and add the load all the way across
                        Me.AddBracingLineLoadsBothEnds(MyN, DS, WP, NN, NV, BL3, A3, S3, WLS)
                        Exit Sub

                    End If
                Case 2 ' manual
                    ' In manual mode only the bracing line loads beyond the wale ends are added.
                    ' The wale's own distributed load stays in place.
                    Me.AddBracingLineLoadsBothEnds(MyN, DS, WP, NN, NV, BL3, A3, S3, WLS)
                    Exit Sub
                Case 1
                    LP = WP(WP_Index).SEGS(WS_Index).GetPositionOfSingleWallItems(Me.Z, New List(Of Integer), P3)
                    ' Mode 1 with no items leaves the wale unchanged, unlike mode 0, which still
                    ' adds the bracing line end loads.
                    If LP.Count = 0 Then ' enter in no udl at all just like a void
                        Exit Sub
                    End If
            End Select

            If LP.Count = 0 Then
                ' enter in no udl at all
                Exit Sub
            End If

            ' Get the position of the start and end nodes referred to the start of the bracing line
            Dim NODES As List(Of NODE) = Me.GetStartEndNodes(NN, NV, WP, WLS, False)

            Dim XSTART As Double
            ' adjust Loads already calculated relative to the start of the wale
            ' the load is referred to the start of the bracing line
            ' so must offset negatively by the dist between the bracingline Startnode and the wall segment node 1

            XSTART = Mod_Math.Node_DistancePlan(NODES(0), NN(GetStartNodeIndex(WP(Me.WP_Index).SEGS(Me.WS_Index))))

            Dim i As Integer
            For i = 0 To LP.Count - 1
                ' Example: with XSTART of 3, a pile at 5 becomes 2. Piles before the bracing line
                ' start become negative.
                LP(i) += -XSTART
            Next

            ' LP is a list of all the location next to the wall where there is an upward point load 
            Dim LPLOADS As New List(Of Double)
            ' Now place point loads on the upper waler BASE. 
            LPLOADS = Me.PlacePilePointLoadsWithAdjacentWallsForBracingLine(MyN, LP, WP, NN, NV)
            ' WE HAVE CALCULATED   THE UPWARD POINT LOADS NEXT TO THE WALE
            ' Must adjust these LOADS TO TAKE INTO ACCOUNT THE WALE LOADS ADJACENT TO THE LOAD POINTS (from adjacent wall segments)


            ' Remember in LP have loads +- from start of bracing line.  -ve relates to a load before the waler beam begins  
            ' DO not add any point loads upto and including first node of the waler beam
            For i = LP.Count - 1 To 0 Step -1
                ' Walking backwards keeps RemoveAt from shifting entries still to be checked.
                ' Negative positions lie before the wale start and get no point load.
                If LP(i) < 0 Then
                    ' must remove this load point
                    LP.RemoveAt(i)
                End If
            Next
            Dim ix As Integer
            ' remove loads put back to 0
            Me.MyWaler.RES(MyN).QL(0) = 0
            ' Both end entries are cleared so end loads from an earlier pass do not remain beside
            ' the new point loads.
            Me.MyWaler.RES(MyN).QL(Me.MyWaler.RES(MyN).QL.GetUpperBound(0)) = 0
            For i = 0 To LP.Count - 1
                ix = Find_iAtX(LP(i))
                If ix >= 0 Then
                    Me.MyWaler.RES(MyN).QL(ix) = LPLOADS(i)
                End If
            Next

            ' REMOVE DISTRIBUTED LOADS
            For ix = 0 To Me.MyWaler.RES(MyN).wi.GetUpperBound(0)
                ' The whole wale is cleared here, not a limited range, since the point loads
                ' replace its full distributed load.
                Me.MyWaler.RES(MyN).wi(ix) = 0
                Me.MyWaler.RES(MyN).wj(ix) = 0
            Next

        End Sub


        Public Sub AddBracingLineLoadsBothEnds(ByRef MyN As Integer, ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef BL3 As BracingLine3D, ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef WLS As List(Of WaleSegment))
            ' Each call writes a different end entry. On a single-node wale both write the same
            ' entry, and the next-section value would replace the previous one.
            AddBracingLineLoadForPreviousSection(MyN, DS, WP, NN, NV, BL3, A3, S3, WLS)

            AddBracingLineLoadForNextSection(MyN, DS, WP, NN, NV, BL3, A3, S3, WLS)


        End Sub


        Public Sub AddBracingLineLoadForPreviousSection(ByRef MyN As Integer, ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef BL3 As BracingLine3D, ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef WLS As List(Of WaleSegment))

            ' THIS HANDLES THE |_ start of this wall segment and the end of the previous wall segment

            ' Check is there is a point load attached to the waler  to the LEFT of X_Start but RIGHT of BL3.PT(0).x (zero could be a -V number)
            ' Need the direction to the LEFT
            Dim Xanch As Double
            Project3D_Utilities.BracingLineUtilities.BraceLineFindPreviousBracedPositionOnLine(MyN, BL3.Tag, X_START.X, WLS, A3, S3, Xanch, BL3.PT(0).X, True)
            ' Xanch left of X_START means a braced point lies before this wale, and the wale start
            ' takes the bracing line load from halfway to that point. Example: Xanch 2 and X_START
            ' 6 integrate from 4 to 6. The value replaces QL(0) rather than adding to it.
            If Xanch < X_START.X Then
                Dim Q As Double
                Q = BL3.IntegrateLoad(DS, MyN, 0.5 * (Xanch + X_START.X), X_START.X)

                Me.MyWaler.RES(MyN).QL(0) = Q ' THIS ASSIGNS THE TOTAL LOAD
            End If

        End Sub

        Public Sub AddBracingLineLoadForNextSection(ByRef MyN As Integer, ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef BL3 As BracingLine3D, ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef WLS As List(Of WaleSegment))


            Dim XEnd As Double
            XEnd = BL3.PT(BL3.PT.Count - 1).X

            Dim Xanch As Double
            Project3D_Utilities.BracingLineUtilities.BraceLineFindNextBracedPositionOnLine(MyN, BL3.Tag, XEnd, X_END.X, WLS, A3, S3, Xanch, True)
            ' The end mirrors the start: Xanch 14 and X_END 10 integrate from 10 to 12, and the
            ' result replaces the last QL entry.
            If Xanch > X_END.X Then
                Dim Q As Double
                Q = BL3.IntegrateLoad(DS, MyN, X_END.X, 0.5 * (Xanch + X_END.X))

                Dim ix As Integer
                ix = Me.MyWaler.RES(MyN).QL.GetUpperBound(0)
                Me.MyWaler.RES(MyN).QL(ix) = Q ' THIS ASSIGNS THE TOTAL LOAD
            End If


        End Sub

        Public Function GetBracingLineByTag(ByRef valTAG As String, ByRef WP As List(Of WallPerimeter)) As BracingLine3D
            If WP.Count > 0 Then
                For i = 0 To WP.Count - 1
                    If WP(i).SEGS.Count > 0 Then
                        For ist = 0 To WP(i).SEGS.Count - 1
                            If WP(i).SEGS(ist).BracingLines.Count > 0 Then
                                For ibr = 0 To WP(i).SEGS(ist).BracingLines.Count - 1
                                    ' Tags match case-insensitively. The first match in
                                    ' perimeter-then-segment order wins, and Nothing is returned
                                    ' when none matches.
                                    If valTAG.ToUpper = WP(i).SEGS(ist).BracingLines(ibr).Tag.ToUpper Then
                                        Return WP(i).SEGS(ist).BracingLines(ibr)
                                    End If

                                Next
                            End If
                        Next
                    End If
                Next


            End If

            Return Nothing
        End Function


        Public Function GetWallPerimeterIndex(ByRef WallSegIndx As Integer, ByRef WP As List(Of WallPerimeter)) As Integer

            ' The wale's own indexes are the defaults. They are returned unchanged when the wale
            ' is not tied to a bracing line or the tag is not found. WallSegIndx is an output.
            GetWallPerimeterIndex = Me.WP_Index
            WallSegIndx = Me.WS_Index

            If Me.ConnectToBracingLine Then
                ' Find Bracing Line

                Dim MyTag As String = Me.ConnectedBracingLineTag
                ' find the wall and segment that is on bracing line
                For ip = 0 To WP.Count - 1

                    If WP(ip).SEGS.Count > 0 Then
                        For iseg = 0 To WP(ip).SEGS.Count - 1
                            If WP(ip).SEGS(iseg).BracingLines.Count > 0 Then
                                For iBL = 0 To WP(ip).SEGS(iseg).BracingLines.Count - 1
                                    If MyTag.ToUpper = WP(ip).SEGS(iseg).BracingLines(iBL).Tag.ToUpper Then
                                        GetWallPerimeterIndex = ip
                                        WallSegIndx = iseg
                                        Return GetWallPerimeterIndex
                                    End If
                                Next
                            End If

                        Next


                    End If
                Next
            End If

            Return GetWallPerimeterIndex

        End Function


        Public Sub SetElevationFromBracingLine(ByRef B As BracingLine3D)
            ' sets or resets the elevation of a wale that connects to a bracing line

            Dim fndStart, fndEnd As Boolean
            X_START.Z = B.GetElevationAtL(X_START.X, False, fndStart)
            X_END.Z = B.GetElevationAtL(X_END.X, False, fndEnd)

            ' When neither end is found, Z keeps its old value, though both node elevations are
            ' still overwritten by the lookups. Example: ends at 10 and 12 set Z to 11.
            If fndStart And fndEnd Then
                Me.Z = 0.5 * (X_END.Z + X_START.Z)

            ElseIf fndStart And Not fndEnd Then
                Me.Z = X_START.Z
            ElseIf Not fndStart And fndEnd Then
                Me.Z = X_END.Z
            End If

        End Sub


        Public Function GetBracingLineByTagOnWallPerimeter(ByRef valTAG As String, ByRef WP As WallPerimeter) As BracingLine3D

            If WP.SEGS.Count > 0 Then
                For ist = 0 To WP.SEGS.Count - 1
                    If WP.SEGS(ist).BracingLines.Count > 0 Then
                        For ibr = 0 To WP.SEGS(ist).BracingLines.Count - 1
                            If valTAG.ToUpper = WP.SEGS(ist).BracingLines(ibr).Tag.ToUpper Then
                                Return WP.SEGS(ist).BracingLines(ibr)
                            End If

                        Next
                    End If
                Next

            End If

            Return Nothing
        End Function

        Public Function WallSegmentFormsReentrantCorner(ByRef WLS As List(Of WaleSegment), ByVal OptConsiderWalerEXT As Boolean, ByRef W2 As WaleSegment, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, Optional ByRef MatchedWaleNode As Integer = -1) As Boolean


            Dim bRetVal As Boolean
            Dim NODES1 As New List(Of NODE)
            NODES1 = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerEXT)

            Dim NODES2 As New List(Of NODE)
            NODES2 = W2.GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerEXT)


            Dim N2 As NODE

            ' check if there are any matching wales, ignore if not
            For i = 0 To NODES2.Count - 1
                ' If several nodes are shared, the last match sets N2.
                If NODES1.Contains(NODES2(i)) Then
                    Copy_Node3D(NODES2(i), N2)
                    bRetVal = True
                End If
            Next

            If Not bRetVal Then
                Return False
            End If


            ' if Yes then first check if the waler beams to be compared are pointing in the opposite direction then ignore,
            '   If they are pointing in the same XY direction then EXIT AND ignore

            Dim MatchStartEnd1 As Boolean
            Dim MatchStartEnd2 As Boolean
            ' MatchStartEnd1 means this wale's end meets W2's start, and MatchStartEnd2 means this
            ' wale's start meets W2's end. Matching end nodes set both.
            If Mod_Math.NodesMatchPlan(NODES1(1), NODES2(0), False) Then MatchStartEnd1 = True
            If Mod_Math.NodesMatchPlan(NODES1(0), NODES2(1), False) Then MatchStartEnd2 = True
            If Mod_Math.NodesMatchPlan(NODES2(1), NODES1(1), False) Then
                MatchStartEnd1 = True : MatchStartEnd2 = True
            End If

            MatchedWaleNode = 0
            ' MatchedWaleNode is 1 when W2's end node is the shared one, otherwise 0.
            If MatchStartEnd2 Then MatchedWaleNode = 1

            Dim angHOR, angHOR2 As Double
            angHOR = Me.GetHorizontalAngleRAD(NN, NV, WP, MatchStartEnd1)
            angHOR2 = W2.GetHorizontalAngleRAD(NN, NV, WP, MatchStartEnd2) '! work out which end of the wale
            ' the absolute of the angles must be different by at least 45degrees

            Dim aa As Double = Math.Round(Math.Abs(Math.Sin(Math.Round(angHOR2 - angHOR, 1))), 1)


            If aa = 1 Then
                ' 1 is a 90 degree corner. then  work out if the angle defined by the 2 directions is within the perimeter or outside
                ' we do this by finding a node a little inside the 2 perimeter and seeing if they are within the perimeter
                ' if they form a re-entrant corner.
                Dim pxx, pyy As Double
                ' Adding the two unit direction vectors gives their bisector. With the angles near
                ' 90° apart, the sum cannot be zero.
                Dim cosA = Math.Cos(angHOR2) + Math.Cos(angHOR)
                Dim sinA = Math.Sin(angHOR2) + Math.Sin(angHOR)
                Dim angEND, angSTART As Double
                angSTART = 0
                angEND = 0

                angEND = FindAnglefromX(cosA, sinA, angSTART, angEND)

                ' The probe lies 0.25 length units from the shared node, against the bisector.
                ' Whether it falls inside the perimeter decides the result.
                Dim dx As Double = -0.25
                pxx = N2.X + dx * Math.Cos(angEND)
                pyy = N2.Y + dx * Math.Sin(angEND)


                Dim R = P3.Perimeters3D(WP(Me.WP_Index).PER_Index).PointIsWithinPerimeter(NN, NV, pxx, pyy)

                WallSegmentFormsReentrantCorner = R
                ' this should just check if the corner is enclosed within the WALL PERIMETER

            Else
                WallSegmentFormsReentrantCorner = False
                Exit Function
                ' dont both consider adjacent wall segments
            End If

        End Function

        Public Function LineWaleSegmentIntersectionFromStart(ByRef nL As NODE, ByRef angHOR As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef nInt As NODE, ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerEXT As Boolean) As Double
            ' NOTE the bracingLine/anch line  can extend behind the wale
            ' This should return the intersection point in the direction of the angHOR
            Dim bRetVal As Boolean
            Dim NODES As New List(Of NODE)
            NODES = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerEXT)
            bRetVal = VectorLineSegmentIntersect(nL, angHOR, NODES(0), NODES(1), nInt, True)

            If bRetVal Then
                Dim dist As Double = Mod_Math.Node_DistancePlan(NODES(0), nInt)

                ' The distance is measured in plan from the start node, with extensions included
                ' when OptConsiderWalerEXT is set. The -1 result cannot clash with a real
                ' distance, which is never negative.
                LineWaleSegmentIntersectionFromStart = dist
            Else
                LineWaleSegmentIntersectionFromStart = -1 ' -1 means there is no intesection between the anchors/bracing line and the wale beam segment
            End If

        End Function

    End Class


End Module
End Namespace
