Imports DEEPEX2014.MOD_3D_Project.Project3D_Utilities
Imports DeepExLink
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Utilities
        ''' <summary> Functions that are used for creating and handling the BRACING LINES from the WALL PERIMETERS
        ''' </summary>
        ''' <remarks></remarks>
        Partial Public Class BracingLineUtilities
            ''' <summary>
            ''' Moves every anchor node tied to this bracing line onto the line's elevation at that
            ''' node's X. The tag is compared case-insensitively. The end node is adjusted only when
            ''' UseNode2 is set.
            ''' </summary>
            Shared Sub BraceLineAdjustSupportElevationOnLine(ByRef MyB As BracingLine3D, ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD))
                Dim Bused As Boolean = False
                Dim BL_TAG As String = MyB.Tag
                For i = 0 To A3.Count - 1
                    If A3(i).ConnectToBracingLineStart() Then
                        If A3(i).ConnectBracingLineTagStart.ToUpper = BL_TAG.ToUpper Then
                            A3(i).X_START.Z = MyB.GetElevationAtL(A3(i).X_START.X)
                        End If
                    End If
                    If A3(i).UseNode2 Then
                        If A3(i).ConnectToBracingLineEND() Then
                            If A3(i).ConnectBracingLineTagEND.ToUpper = BL_TAG.ToUpper Then
                                A3(i).X_END.Z = MyB.GetElevationAtL(A3(i).X_END.X)
                            End If
                        End If
                    End If
                Next


            End Sub
            ''' <summary>
            ''' Finds the nearest braced position after x2 on the bracing line. Only wale segments
            ''' and anchor nodes tied to BraceLineTag and active at stage MyN count. The result is
            ''' capped at Xmax, because Xtest starts there and only shrinks. S3 takes no part in the
            ''' search.
            ''' </summary>
            Shared Function BraceLineFindNextBracedPositionOnLine(ByRef MyN1 As Integer, ByRef BraceLineTag As String, ByRef Xmax As Double, ByRef x2 As Double, ByRef WS As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef XvalNext As Double, Optional ByVal IncludeMaxPoint As Boolean = False) As Boolean
                Dim bXvalFound As Boolean = False
                Dim Xtest As Double = Xmax
                Dim k As Integer = 0
                'find wale segments that are on this wall segment
                For i = 0 To WS.Count - 1
                    If WS(i).ConnectedBracingLineTag IsNot Nothing Then
                        ' Tags are compared case-insensitively. The null check above keeps ToUpper
                        ' from running on a missing tag.
                        If WS(i).ConnectToBracingLine = True And WS(i).ConnectedBracingLineTag.ToUpper = BraceLineTag.ToUpper Then
                            ' IsActive may be shorter than the stage count, so MyN is clamped to
                            ' the last stored stage.
                            k = Math.Min(MyN1, WS(i).IsActive.GetUpperBound(0))
                            If WS(i).IsActive(k) = True Then
                                'locate th waler that is adjacent to x2
                                If WS(i).X_END.X > x2 Then
                                    bXvalFound = True
                                    Xtest = Math.Min(Xtest, WS(i).X_END.X)
                                    Xtest = Math.Min(Xtest, Math.Max(WS(i).X_START.X, x2))
                                    If Xtest = x2 Then GoTo SearchDone
                                End If
                            End If
                        End If
                    End If
                Next
                'check the starting or last node of the anchor/
                For i = 0 To A3.Count - 1
                    ' Only the start node is checked here. The end node is checked below, and only
                    ' when UseNode2 is set.
                    If A3(i).ConnectBracingLineTagStart IsNot Nothing Then
                        If A3(i).ConnectToBracingLineStart() = True And A3(i).ConnectBracingLineTagStart.ToUpper = BraceLineTag.ToUpper Then
                            k = Math.Min(MyN1, A3(i).IsActive.GetUpperBound(0))
                            If A3(i).IsActive(k) = True Then
                                'locate th waler that is adjacent to x2
                                If A3(i).X_START.X > x2 Then
                                    bXvalFound = True
                                    Xtest = Math.Min(Xtest, A3(i).X_START.X)
                                End If
                            End If
                        End If
                    End If
                    'ADDED 2017.07.06
                    If A3(i).UseNode2 Then
                        If A3(i).ConnectBracingLineTagEND IsNot Nothing Then
                            If A3(i).ConnectToBracingLineEND() = True And A3(i).ConnectBracingLineTagEND.ToUpper = BraceLineTag.ToUpper Then
                                k = Math.Min(MyN1, A3(i).IsActive.GetUpperBound(0))
                                If A3(i).IsActive(k) = True Then
                                    'locate th waler that is adjacent to x2
                                    If A3(i).X_END.X > x2 Then
                                        bXvalFound = True
                                        Xtest = Math.Min(Xtest, A3(i).X_END.X)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
SearchDone:
                If bXvalFound Then
                    XvalNext = Xtest
                Else
                    ' Nothing was found, so XvalNext is set below x2 while the function returns
                    ' False. With IncludeMaxPoint it returns Xmax and True instead.
                    XvalNext = x2 - 1
                    If IncludeMaxPoint Then
                        XvalNext = Xmax : bXvalFound = True
                    End If
                End If

                Return bXvalFound
            End Function
            ''' <summary>
            ''' Mirror of the next-position search: it finds the nearest braced position before x1.
            ''' Xtest starts at 0, so the result is never below 0.
            ''' </summary>
            Shared Function BraceLineFindPreviousBracedPositionOnLine(ByRef MyN1 As Integer, ByRef BraceLineTag As String, ByRef x1 As Double, ByRef WS As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef XvalNext As Double, ByRef Xo As Double, Optional ByVal IncludeStartPT As Boolean = False) As Boolean
                Dim bXvalFound As Boolean = False
                Dim Xtest As Double = 0
                Dim k As Integer = 0

                'find wale segments that are on this wall segment
                For i = 0 To WS.Count - 1
                    If WS(i).ConnectedBracingLineTag IsNot Nothing Then
                        If WS(i).ConnectToBracingLine = True And WS(i).ConnectedBracingLineTag.ToUpper = BraceLineTag.ToUpper Then
                            k = Math.Min(MyN1, WS(i).IsActive.GetUpperBound(0))
                            If WS(i).IsActive(k) = True Then
                                'locate th waler that is adjacent to x2
                                If WS(i).X_START.X < x1 Then
                                    bXvalFound = True
                                    Xtest = Math.Max(Xtest, WS(i).X_START.X)
                                    Xtest = Math.Max(Xtest, Math.Min(WS(i).X_END.X, x1))
                                    If Xtest = x1 Then GoTo SearchDone
                                End If
                            End If
                        End If
                    End If
                Next
                'check the starting or last node of the anchor/
                For i = 0 To A3.Count - 1
                    If A3(i).ConnectBracingLineTagStart IsNot Nothing Then
                        If A3(i).ConnectToBracingLineStart() = True And A3(i).ConnectBracingLineTagStart.ToUpper = BraceLineTag.ToUpper Then
                            k = Math.Min(MyN1, A3(i).IsActive.GetUpperBound(0))
                            If A3(i).IsActive(k) = True Then
                                'locate th waler that is adjacent to x2
                                If A3(i).X_START.X < x1 Then
                                    bXvalFound = True
                                    Xtest = Math.Max(Xtest, A3(i).X_START.X)
                                End If
                            End If
                        End If
                    End If

                    If A3(i).UseNode2 Then
                        If A3(i).ConnectBracingLineTagEND IsNot Nothing Then
                            If A3(i).ConnectToBracingLineEND() = True And A3(i).ConnectBracingLineTagEND.ToUpper = BraceLineTag.ToUpper Then
                                k = Math.Min(MyN1, A3(i).IsActive.GetUpperBound(0))
                                If A3(i).IsActive(k) = True Then
                                    'locate th waler that is adjacent to x2
                                    If A3(i).X_END.X < x1 Then

                                        bXvalFound = True
                                        Xtest = Math.Max(Xtest, A3(i).X_END.X)
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
SearchDone:
                If bXvalFound Then
                    XvalNext = Xtest
                Else
                    ' Nothing was found, so XvalNext is set above x1 while the function returns
                    ' False. With IncludeStartPT it returns Xo and True instead.
                    XvalNext = x1 + 1
                    If IncludeStartPT Then
                        bXvalFound = True
                        XvalNext = Xo
                    End If
                End If


                Return bXvalFound
            End Function
            ''' <summary>
            ''' Returns the perimeter index of the first bracing line whose tag matches, compared
            ''' case-insensitively, and sets WallSegIndx and BLineIndx. It returns -1 when nothing
            ''' matches or WP is empty, and the ByRef indices are then left unchanged.
            ''' </summary>
            Shared Function GetWallPerimeterAndSegByTag(ByRef BraceLineTag As String, ByRef WallSegIndx As Integer, ByRef WP As List(Of WallPerimeter), ByRef BLineIndx As Integer) As Integer
                GetWallPerimeterAndSegByTag = -1
                Dim WallPindx As Integer = -1 : Dim WallSegIndx2 As Integer = -1
                If WP.Count = 0 Then Exit Function

                For i = 0 To WP.Count - 1
                    For w2 = 0 To WP(i).SEGS.Count - 1
                        For w3 = 0 To WP(i).SEGS(w2).BracingLines.Count - 1
                            If BraceLineTag.ToUpper = WP(i).SEGS(w2).BracingLines(w3).Tag.ToUpper Then
                                WallPindx = i
                                WallSegIndx2 = w2
                                WallSegIndx = w2
                                BLineIndx = w3
                                GetWallPerimeterAndSegByTag = WallPindx
                                Exit Function
                            End If
                        Next
                    Next

                Next


            End Function

        End Class
        ''' <summary> Functions that are used for creating and handling the 3D-WALE  from the BRACING LINE_3D
        ''' </summary>
        ''' 

        Public Class WaleSegmentToBracingLine

            ''' <summary>
            ''' Places a wale along the whole bracing line. x runs from 0 to the X span between the
            ''' last and first points. With no points, both ends stay 0.
            ''' </summary>
            Shared Sub AddWaleSegmentToListOnBracingLine(ByRef P3 As Project3D_Deep, ByRef WL As List(Of WaleSegment), ByRef BL3 As BracingLine3D, ByRef WSEG As WallSegment, ByRef WP_Index As Integer, ByRef WallSegIndx As Integer, ByRef nST As Integer, ByRef MyN As Integer, Optional WaleSecIndex As Integer = 0)

                Dim x1 As Double = 0.0
                Dim x2 As Double = 0.0
                If BL3.PT IsNot Nothing Then
                    Dim Np As Integer = BL3.PT.Count - 1
                    x1 = 0
                    x2 = BL3.PT(Np).X - BL3.PT(0).X
                End If

                AddWaleSegmentToListOnBracingLine(P3, WL, BL3, WSEG, WP_Index, WallSegIndx, x1, x2, nST, MyN, WaleSecIndex)

            End Sub
            Shared Sub AddWaleSegmentToListOnBracingLine(ByRef P3 As Project3D_Deep, ByRef WL As List(Of WaleSegment), ByRef BL3 As BracingLine3D, ByRef WSEG As WallSegment, ByRef WP_Index As Integer, ByRef WallSegIndx As Integer, ByRef x1 As Double, ByRef x2 As Double, ByRef nST As Integer, ByRef MyN As Integer, Optional WaleSecIndex As Integer = 0)
                Dim NewWale As New WaleSegment(False, P3)
                NewWale = CreateWaleSegmentToBracingLine(P3, BL3, WSEG, x1, x2, WP_Index, WallSegIndx, nST, MyN, WaleSecIndex)
                ' Numbered from the list size before adding, so 3 wales give "WL-4".
                NewWale.Name = "WL-" & (WL.Count + 1).ToString
                WL.Add(NewWale)
            End Sub
            Shared Function CreateWaleSegmentToBracingLine(ByRef P3 As Project3D_Deep, ByRef BL3 As BracingLine3D, ByRef WSEG As WallSegment, ByRef x1 As Double, ByRef x2 As Double, ByRef WP_Index As Integer, ByRef WallSegIndx As Integer, ByRef nST As Integer, ByRef MyN As Integer, Optional WaleSecIndex As Integer = 0, Optional SetWaleTag As Boolean = True) As WaleSegment

                Dim NewWale As New WaleSegment(SetWaleTag, P3)
                NewWale.ConnectToBracingLine = True

                NewWale.ConnectedBracingLineTag = BL3.Tag
                NewWale.StartPT.N1 = WSEG.N1
                NewWale.StartPT.NodeTAG = P3.ReturnPointInfoTag(NewWale.StartPT)

                NewWale.EndPT.N1 = WSEG.N2
                NewWale.EndPT.NodeTAG = P3.ReturnPointInfoTag(NewWale.EndPT)

                NewWale.X_START.X = x1
                NewWale.X_END.X = x2
                ' Elevation is taken at the midpoint of x1..x2. A result of -1 from the flagged
                ' lookup falls back to the unflagged lookup.
                NewWale.Z = BL3.GetElevationAtL(0.5 * (x1 + x2), True)
                If NewWale.Z = -1 Then NewWale.Z = BL3.GetElevationAtL(0.5 * (x1 + x2))

                NewWale.WP_Index = WP_Index
                NewWale.WS_Index = WallSegIndx
                NewWale.StartWalerIndex = -2
                NewWale.EndWalerIndex = -2
                NewWale.UserActive = True
                NewWale.WL_Index = WaleSecIndex

                ' IsActive holds nST + 1 entries, for stages 0..nST. Stages before MyN stay False.
                ReDim NewWale.IsActive(nST)
                For i = MyN To nST
                    NewWale.IsActive(i) = True
                Next
                Return NewWale
            End Function
            ''' <summary>
            ''' this function creates 2 wale segments a number of struts and adds them to the input lists , all according to the type of WaleStrutAddConfiguration
            ''' </summary>
            ''' <param name="WL">list of walesegment that is updated</param>
            ''' <param name="S3">list of waler strutst that is updated </param>
            ''' <param name="nST">no of stages</param>
            ''' <param name="MyN">current stage</param>
            ''' <param name="P3"></param>
            ''' <remarks></remarks>
            Shared Sub AddWaleSegmentsWithStrutsToTwoBracingLines(ByRef WL As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef nST As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
                Dim iWP_Index1 As Integer, iWallsegIndx1 As Integer, iWP_Index2 As Integer, iWallsegIndx2 As Integer
                Dim BL1 As BracingLine3D = P3.GetBracingLineByTag(WaleStrutAddConfiguration.WALETAG1, iWP_Index1, iWallsegIndx1)
                Dim BL2 As BracingLine3D = P3.GetBracingLineByTag(WaleStrutAddConfiguration.WALETAG2, iWP_Index2, iWallsegIndx2)


                ' The wale is centred on LX1 with length L, rounded to 3 decimals. For example,
                ' LX1 = 10 and L = 4 give 8..12.
                Dim xwaleseg1_1 As Double = Math.Round(WaleStrutAddConfiguration.LX1 - WaleStrutAddConfiguration.L / 2, 3)
                Dim xwaleseg1_2 As Double = Math.Round(WaleStrutAddConfiguration.LX1 + WaleStrutAddConfiguration.L / 2, 3)
                Dim xwaleseg2_1 As Double = Math.Round(WaleStrutAddConfiguration.LX2 - WaleStrutAddConfiguration.L / 2, 3)
                Dim xwaleseg2_2 As Double = Math.Round(WaleStrutAddConfiguration.LX2 + WaleStrutAddConfiguration.L / 2, 3)

                Dim LX1 As New List(Of Double)
                LX1 = SetWaleConfigStrutPositions()
                Dim LX2 As New List(Of Double)
                ' Reversed copy, so strut i pairs the i-th offset on wale 1 with the i-th from the
                ' end on wale 2. For L = 6 and HOR_SPACE = 2 with two struts, LX1 = [2, 4] and LX2
                ' = [4, 2].
                For i = LX1.Count - 1 To 0 Step -1
                    LX2.Add(LX1(i))
                Next


                ' Both wales use WaleSecIndx.
                AddWaleSegmentsWithStrutsToTwoBracingLines(P3, WL, S3, nST, MyN, WaleStrutAddConfiguration.StutSecIndx, WaleStrutAddConfiguration.WaleSecIndx, WaleStrutAddConfiguration.WaleSecIndx, xwaleseg1_1, xwaleseg1_2, BL1, P3.WallPerimeters(iWP_Index1).SEGS(iWallsegIndx1), iWP_Index1, iWallsegIndx1, LX1, xwaleseg2_1, xwaleseg2_2, BL2, P3.WallPerimeters(iWP_Index2).SEGS(iWallsegIndx2), iWP_Index2, iWallsegIndx2, LX2)

            End Sub
            ''' <summary> this function creates 2 wale segments a number of struts and adds them to the input lists , all according to the type of WaleStrutAddConfiguration
            ''' </summary>
            ''' <param name="WL">list of walesegment that is updated</param>
            ''' <param name="S3">list of waler strutst that is updated </param>
            ''' <param name="nST">no of stages</param>
            ''' <param name="MyN">current stage</param>
            ''' <remarks></remarks>
            Shared Sub AddWaleSegmentsWithStrutsToTwoBracingLines(ByRef P3 As Project3D_Deep, ByRef WL As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef nST As Integer, ByRef MyN As Integer, ByRef STR_Indx1 As Integer, ByRef WALESEC_INDX1 As Integer, ByRef WALESEC_INDX2 As Integer, _
                                                          ByRef xw1_1 As Double, ByRef xw1_2 As Double, ByRef BL3_1 As BracingLine3D, ByRef WSEG1 As WallSegment, ByRef WP_Index1 As Integer, _
                                                          ByRef WallSegIndx1 As Integer, ByRef LX1 As List(Of Double), _
                                                           ByRef xw2_1 As Double, ByRef xw2_2 As Double, ByRef BL3_2 As BracingLine3D, ByRef WSEG2 As WallSegment, ByRef WP_Index2 As Integer, _
                                                          ByRef WallSegIndx2 As Integer, ByRef LX2 As List(Of Double)
                                                          )
                'create 2 walesegments
                AddWaleSegmentToListOnBracingLine(P3, WL, BL3_1, WSEG1, WP_Index1, WallSegIndx1, xw1_1, xw1_2, nST, MyN, WALESEC_INDX1)
                ' Must be read right after the add, because the struts reference the wale by this
                ' index.
                Dim iWal1 As Integer = WL.Count - 1
                AddWaleSegmentToListOnBracingLine(P3, WL, BL3_2, WSEG2, WP_Index2, WallSegIndx2, xw2_1, xw2_2, nST, MyN, WALESEC_INDX2)
                Dim iWal2 As Integer = WL.Count - 1
                Dim LL1 As Double = xw1_2 - xw1_1
                Dim LL2 As Double = xw2_2 - xw2_1
                ' Both wales are already in WL here, so an empty offset list leaves wales with no
                ' struts. A TYPE_CONFIG other than 1, 2 or 3 gives such an empty list.
                If LX1.Count = 0 Or LX2.Count = 0 Then Exit Sub

                ' Pairs offsets only up to the shorter list.
                Dim nLastStrut = Math.Min(LX1.Count, LX2.Count) - 1
                For i = 0 To nLastStrut
                    'skip strut locations outside the length of the walers
                    If LX1(i) >= 0 And LX1(i) <= LL1 And LX2(i) >= 0 And LX2(i) <= LL2 Then
                        Dim NewSTruT As New Strut3DD(True, P3)
                        ' Numbered from the list size before adding, so 3 existing struts give
                        ' "S4".
                        NewSTruT.Name = "S" & (S3.Count + 1).ToString
                        NewSTruT.UseWaleN1 = True
                        NewSTruT.WL1_Index = iWal1
                        NewSTruT.N1 = WSEG1.N1
                        NewSTruT.SP_Index = STR_Indx1
                        NewSTruT.OFFset1 = LX1(i)


                        NewSTruT.UseWaleN2 = True
                        NewSTruT.WL2_Index = iWal2
                        NewSTruT.N2 = WSEG2.N1
                        NewSTruT.OFFset2 = LX2(i)
                        ' Strut activation is copied from wale 1 only.
                        NewSTruT.ResetActivationsFromWaler(WL(iWal1))

                        NewSTruT.WL1_TAG = WSEG1.Tag
                        NewSTruT.WL2_TAG = WSEG2.Tag


                        S3.Add(NewSTruT)
                    End If

                Next

            End Sub
            ''' <summary>
            ''' Strut offsets from the wale start, based on WaleStrutAddConfiguration. With L = 6
            ''' and HOR_SPACE = 2: type 1 gives 3, type 2 gives 2 and 4, type 3 gives 1, 3 and 5.
            ''' </summary>
            Shared Function SetWaleConfigStrutPositions() As List(Of Double)


                Dim LX As New List(Of Double)

                Select Case WaleStrutAddConfiguration.TYPE_CONFIG
                    Case 1 'one strut
                        LX.Add(Math.Round(WaleStrutAddConfiguration.L / 2, 3))
                    Case 2 ' 2 struts with hor space
                        LX.Add(Math.Round(WaleStrutAddConfiguration.L / 2 - WaleStrutAddConfiguration.HOR_SPACE / 2, 3))
                        LX.Add(Math.Round(WaleStrutAddConfiguration.L / 2 + WaleStrutAddConfiguration.HOR_SPACE / 2, 3))
                    Case 3 'three struuts
                        LX.Add(Math.Round(WaleStrutAddConfiguration.L / 2 - WaleStrutAddConfiguration.HOR_SPACE, 3))
                        LX.Add(Math.Round(WaleStrutAddConfiguration.L / 2, 3))
                        LX.Add(Math.Round(WaleStrutAddConfiguration.L / 2 + WaleStrutAddConfiguration.HOR_SPACE, 3))

                End Select


                Return LX
            End Function

        End Class
        Public Class BracingLinesForWallPerimeters
            ''' <summary>
            ''' Resets the bracing lines of every wall perimeter, in list order.
            ''' </summary>
            Shared Sub ResetBracingLines(ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
                For i = 0 To WP.Count - 1
                    WP(i).ResetBracingLines(P3)
                Next
            End Sub
        End Class
        Partial Public Class GroundAnchor
            ''' <summary>ADD ANCHORS FOR EACH POSITION A WALL ITEM (DX) EXISTS (H , WALE)
            ''' </summary>
            ''' <param name="A3">Anchor list '3D that is updated </param>
            ''' <param name="BL3">Bracing line on whice the waleitems are mapped</param>
            ''' <param name="WSEG">Wall segment that has the Wall Items</param>
            ''' <param name="WP_Index">Index of the wall PErimeter</param>
            ''' <param name="WallSegIndx">Index of the Wall Segment </param>
            ''' <param name="nST">Number of Stages  (resized properties for all new objects)</param>
            ''' <param name="MyN">Number of Current Stage (set grter flag at this stage)</param>
            ''' <param name="P3">3D-Project</param>
            ''' <remarks></remarks>
            Shared Sub AddGroundAnchorRowOnWallItemsBracingLine(ByRef A3 As List(Of Anchor3D), ByRef BL3 As BracingLine3D, ByRef WSEG As WallSegment, ByRef WP_Index As Integer, ByRef WallSegIndx As Integer, ByRef nST As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
                'adds ground anchors as the space Whor  starting from the x position (X1)
                'nAnchorsToAdd is the number of anchors we wish to add
                'sets z based on location for bracing line.\
                Dim LD As List(Of WallItemDx) = WSEG.GetItemList(P3)
                ' Needs at least two wall items, so a single item also adds nothing.
                If LD.Count <= 1 Then Exit Sub
                Dim Xstart As Double = 0
                Dim Xend As Double = 0
                If (BL3.PT IsNot Nothing) Then
                    Dim Np As Integer = BL3.PT.Count - 1

                    Xstart = BL3.PT(0).X
                    Xend = BL3.PT(Np).X
                End If
                For i = 0 To LD.Count - 1
                    Dim LDP As Vertex = WSEG.GetWallItemDXRelativePosition(LD(i), True)
                    ' Only wall items whose relative X lies within the line's first and last point
                    ' X get an anchor. Each anchor carries the item's tag so it is attached to
                    ' that item.
                    If LDP.x >= Xstart And LDP.x <= Xend Then
                        AddGroundAnchorOnBracingLine(A3, BL3, LDP.x, nST, MyN, P3, LD(i).Tag)
                    End If
                Next

            End Sub
            Shared Sub AddGroundAnchorRowOnBracingLine(ByRef A3 As List(Of Anchor3D), ByRef BL3 As BracingLine3D, ByRef WSEG As WallSegment, ByRef WP_Index As Integer, ByRef WallSegIndx As Integer, ByRef nST As Integer, ByRef MyN As Integer, ByRef HorSpacing As Double, ByRef nAnchorsToAdd As Integer, ByRef xStart As Double, ByRef P3 As Project3D_Deep)
                'adds ground anchors as the space Whor  starting from the x position (X1)
                'nAnchorsToAdd is the number of anchors we wish to add
                'sets z based on location for bracing line.\
                Dim XlineStart As Double = 0
                Dim Xend As Double = 0
                If (BL3.PT IsNot Nothing) Then
                    Dim Np As Integer = BL3.PT.Count - 1

                    XlineStart = BL3.PT(0).X
                    Xend = BL3.PT(Np).X
                End If

                ' A negative count fills the line. The first anchor goes half a spacing in from
                ' the start, then one every HorSpacing up to and including Xend. For example,
                ' start 0, end 10 and spacing 4 give 2, 6 and 10.
                If nAnchorsToAdd < 0 Then
                    'add them to cover the bracing line by starting at the beginning
                    XlineStart = XlineStart + HorSpacing / 2
                    For i = XlineStart To Xend Step HorSpacing
                        AddGroundAnchorOnBracingLine(A3, BL3, Math.Round(i, 3), nST, MyN, P3)
                    Next
                Else
                    Dim xval As Double
                    For i = 0 To nAnchorsToAdd - 1
                        ' n anchors from half a spacing after the line start. Start 0, spacing 3
                        ' and n = 3 give 1.5, 4.5 and 7.5. These positions are not checked against
                        ' Xend.
                        xval = XlineStart + Math.Round(HorSpacing / 2, 3) + HorSpacing * i
                        AddGroundAnchorOnBracingLine(A3, BL3, Math.Round(xval, 3), nST, MyN, P3)
                    Next
                End If

            End Sub
            ''' <summary> 
            ''' ''' <param name="A3">Anchor list '3D that is updated </param>
            ''' <param name="x1">x-position of hte anchor </param>
            ''' <param name="BL3">Bracing line on whice the anchor is mapped</param>
            ''' <param name="nST">Number of Stages  (resized properties for all new objects)</param>
            ''' <param name="MyN">Number of Current Stage (set grter flag at this stage)</param>
            ''' <param name="P3">3D-Project</param>
            ''' </summary>
            ''' <remarks></remarks>
            Shared Sub AddGroundAnchorOnBracingLine(ByRef A3 As List(Of Anchor3D), ByRef BL3 As BracingLine3D, ByRef x1 As Double, ByRef nST As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep, Optional AttachToWallItemTag As String = "")

                Dim NewAnchor As New Anchor3D(False, P3)
                NewAnchor = CreateGroundAnchorBracingLine(BL3, x1, nST, MyN, P3)
                'add the angle
                NewAnchor.ConnectedAtStartType = 3
                NewAnchor.ConnectedAtEndType = 0
                NewAnchor.ConnectBracingLineTagStart = BL3.Tag
                Dim bInt As Boolean = False
                Dim Zo As Double = 0
                Zo = BL3.GetElevationAtL(x1, True, bInt)
                ' Z is replaced only when the lookup reports bInt. Otherwise the Z set in
                ' CreateGroundAnchorBracingLine stays.
                If bInt = True Then
                    NewAnchor.X_START.Z = Zo
                Else
                    Zo = Zo
                End If
                NewAnchor.Name = "A" & (A3.Count + 1).ToString

                ' An empty tag means the anchor is not attached to a wall item.
                If AttachToWallItemTag <> "" Then
                    NewAnchor.AttachToWallItem = True
                    NewAnchor.AttachToWallItemTag = AttachToWallItemTag
                End If

                A3.Add(NewAnchor)

            End Sub
            ''' <summary>
            ''' creates grounanchor given the x position from start of wale segment on Bracing Line 
            ''' </summary>
            ''' <param name="A3">Anchor list '3D that is updated </param>
            '''  <param name="P3">3D-Project</param>
            ''' <param name="BL3">Bracing line on whice the anchor is mapped</param>
            ''' <param name="WSEG">Wall segment onto which the waleanchor is added depending on its position</param>
            ''' <param name="CurStage">the current stage</param>
            ''' <param name="nST">Total number Stages  (resized properties for all new objects)</param>''' 
            ''' <param name="XfromWaleStart">the X distance of this anchor from the beginning of the WALESEGMENT</param>
            ''' <remarks></remarks>
            Shared Sub AddGroundAnchorToWaleSegmentOnBracingLine(ByRef A3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep, ByRef BL3 As BracingLine3D, ByRef CurStage As Integer, ByRef nST As Integer, ByRef WSEG As WaleSegment, ByRef WSEG_INDEX As Integer, ByRef XfromWaleStart As Double, Optional DSindex As Integer = -1, Optional AnchorStep As Integer = 1)
                ' Anchors to a wale segment, not to a free bracing-line position. It is active
                ' from stage Min(CurStage, nST) to nST, so a stage past the last one still
                ' activates the last stage.
                Dim NewAnchor As New Anchor3D(True, P3)

                'creates the new Anchor and attach to wall segment
                ReDim NewAnchor.IsActive(nST)

                'prestress information on anchor + tieback
                Dim bPrestressed As Boolean = False
                Dim PrestressA As Double = 0
                'find tieback from design sections 
                Dim K As Integer = Math.Min(CurStage, nST)
                For [AS] = K To nST
                    NewAnchor.IsActive([AS]) = True
                Next
                'GET prestress  from design sections 
                If Not DSindex < 0 Then
                    Dim DS As DesignSection = P3.DesignSections(DSindex)
                    For Each TB As Support In DS.Supports
                        If TB.Type = Project3D_Deep.enumSupportType.ELEMENT Then
                            ' A support matches when its Z equals the wale's Z to 3 decimals. The
                            ' wale's Z comes from P3.WaleSegments(WSEG_INDEX); WSEG only supplies
                            ' N1.
                            If Math.Round(TB.Z, 3) = Math.Round(P3.WaleSegments(WSEG_INDEX).Z, 3) Then
                                For ST = 0 To TB.IsActive.GetUpperBound(0)
                                    If TB.IsActive(ST) Then
                                        If TB.IsPrestressed(ST) Then
                                            bPrestressed = True
                                            ' Takes the first active, prestressed stage, scaled by
                                            ' AnchorStep: a prestress of 50 with AnchorStep 2
                                            ' gives 100. Exit For leaves only the stage loop, so a
                                            ' later matching support in DS.Supports overwrites
                                            ' this value.
                                            PrestressA = TB.Prestress(ST) * AnchorStep
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If


                NewAnchor.ConnectedAtStartType = 1 'Anchor3D.enumConnectionAtEndType
                NewAnchor.WS_Index1 = WSEG_INDEX
                NewAnchor.StartWalerTag = P3.WaleSegments(WSEG_INDEX).Tag
                NewAnchor.N1 = WSEG.N1
                NewAnchor.AutoAngle = True

                If bPrestressed Then
                    NewAnchor.IsPrestressed = True
                    NewAnchor.Prestress = PrestressA
                End If

                ' Offset measured from the start of the wale segment, not from the start of the
                ' bracing line.
                NewAnchor.Xoff1 = XfromWaleStart
                NewAnchor.Xoff2 = 0

                NewAnchor.ConnectedAtEndType = 0

                ' Runs after the design-section prestress is stored, so any value this call
                ' assigns to Prestress or IsPrestressed replaces it.
                BL3.MatchTiebackSupportToDSatX(XfromWaleStart, P3.DesignSections, NewAnchor.Lfix, NewAnchor.Lfree, NewAnchor.TB_Index, NewAnchor.angleZ, NewAnchor.Prestress, NewAnchor.IsPrestressed)


                NewAnchor.Name = "A" & (A3.Count + 1).ToString
                A3.Add(NewAnchor)


            End Sub
            ''' <summary> 
            ''' creates grounanchor given the x position on Bracing Line 
            ''' </summary>
            ''' <param name="BL3">Bracing line on whice the anchor is mapped</param>
            ''' <param name="x1">x-position of hte anchor </param>
            ''' <param name="nST">Total number Stages  (resized properties for all new objects)</param>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Shared Function CreateGroundAnchorBracingLine(ByRef BL3 As BracingLine3D, ByRef x1 As Double, ByRef nST As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Anchor3D
                'creates the new Anchor and attach to wall segment
                Dim NewAnchor As New Anchor3D(True, P3)
                'add the angle
                NewAnchor.ConnectedAtStartType = Project3D_Deep.enumConnectionAtEndType.ATBRACINGLINE
                NewAnchor.ConnectBracingLineTagStart = BL3.Tag
                NewAnchor.X_START.X = x1
                NewAnchor.X_START.Z = BL3.GetElevationAtL(x1, True)
                NewAnchor.UserActive = True
                'add on all active flags 
                NewAnchor.AutoAngle = True
                ' Lfix, Lfree and angleZ are set before MatchTiebackSupportToDSatX, so that call
                ' starts from them. Unit systems above METRIC use Lfix 7 and Lfree 5 instead of 20
                ' and 15.
                NewAnchor.Lfix = 20
                NewAnchor.Lfree = 15
                NewAnchor.angleZ = 20
                If P3.GeneralInfo.UnitSystem > enumUnitSystem.METRIC Then
                    NewAnchor.Lfree = 5
                    NewAnchor.Lfix = 7
                End If

                BL3.MatchTiebackSupportToDSatX(x1, P3.DesignSections, NewAnchor.Lfix, NewAnchor.Lfree, NewAnchor.TB_Index, NewAnchor.angleZ, NewAnchor.Prestress, NewAnchor.IsPrestressed)
                ' IsActive holds nST + 1 entries. The anchor is active from MyN to nST.
                ReDim NewAnchor.IsActive(nST)
                For i = MyN To nST
                    NewAnchor.IsActive(i) = True
                Next
                Return NewAnchor
            End Function
            ''' <summary>
            ''' Runs backwards so that RemoveAt does not shift entries still to be visited. Anchors
            ''' whose ResetElevations returns False are dropped from A3.
            ''' </summary>
            Shared Sub ResetAllElevations(ByRef A3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep)
                Dim bRes As Boolean = False
                For i = A3.Count - 1 To 0 Step -1
                    bRes = A3(i).ResetElevations(P3)
                    If Not bRes Then
                        A3.RemoveAt(i)
                    End If
                Next
            End Sub
        End Class

    End Class
End Module
End Namespace
