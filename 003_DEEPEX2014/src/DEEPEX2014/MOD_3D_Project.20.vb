' Computes strut positions for wale segments and builds wall items, bracing lines and ground
' anchors on wall perimeters, with shared routines for each task. The strut routines derive
' candidate positions along a wale from its existing positions, its edge limits and a target
' spacing. At re-entrant corners, they put a strut at the shared end of each wale, generated from
' the other wale's angle, and mark those ends on both wales. The perimeter routines refresh the
' model, fill each wall segment with items and bracing lines, add named anchor rows on those
' lines, and renumber the items. That order matters because anchors need the bracing lines and the
' renaming reads the segments just written to the model.
Imports DeepExLink
Imports DeepExLink.ExcavationItems
Imports Newtonsoft.Json
Imports Networker.Utilities.CloneUtils
Imports DeepExLink.Entities
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Utilities
        Partial Public Class StrutSmartGeneration

            ''' <summary>
            ''' Adds one strut at the corner end of each of two wales. i1 and i2 select the wales
            ''' through iWL1 but index posL directly. Each wale's strut is generated from the other
            ''' wale's horizontal angle.
            ''' </summary>
            Public Shared Sub HandleAddReentrantStruts(ByRef iWL1 As List(Of Integer), ByRef WL As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter),
                                       ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef posL As List(Of RelStrutPositionList), ByRef STRpos As List(Of RelPositionFromStart),
                                       ByRef i1 As Integer, ByRef i2 As Integer)

                Dim NODES1, NODES2 As List(Of NODE)
                NODES1 = New List(Of NODE)
                NODES2 = New List(Of NODE)
                NODES1 = WL(iWL1(i1)).GetStartEndNodes(NN, NV, WP, WL, False)
                NODES2 = WL(iWL1(i2)).GetStartEndNodes(NN, NV, WP, WL, False)

                Dim reverseList1, reverseList2 As Boolean

                ' Finds which ends are shared. If wale 1's end is on wale 2's start, list 1 is
                ' reversed. If wale 1's start is on wale 2's end, list 2 is reversed. If the two
                ' ends meet, both are reversed, and two shared starts leave both unreversed. A
                ' reversed flag puts that wale's strut at its end instead of its start.
                If NodesMatchPlan(NODES1(1), NODES2(0), False) Then reverseList1 = True
                If NodesMatchPlan(NODES1(0), NODES2(1), False) Then reverseList2 = True
                If NodesMatchPlan(NODES2(1), NODES1(1), False) Then reverseList1 = True : reverseList2 = True

                Dim w1rot, w2rot As List(Of Double)
                w1rot = New List(Of Double)
                w2rot = New List(Of Double)
                ' Each angle is taken with the negated flag as its direction argument and is then
                ' handed to the other wale's strut generation.
                w1rot.Add(WL(iWL1(i1)).GetHorizontalAngleRAD(NN, NV, WP, Not (reverseList1)))
                w2rot.Add(WL(iWL1(i2)).GetHorizontalAngleRAD(NN, NV, WP, Not (reverseList2)))

                Dim ix1, ix2 As Double
                ix1 = 0
                ' The strut position along wale 1 is 0 at its start, or its full length when the
                ' shared node is its end.
                If reverseList1 Then ix1 = WL(iWL1(i1)).ReturnLength(NN, NV, WP, Nothing, False)
                Dim df As List(Of RelPositionFromStart)
                df = New List(Of RelPositionFromStart)
                ' Only the first generated position is used. After AddStrutPosItem adds it, the
                ' newest STRpos index is linked to the posL(i1).R entry at the corner end: the
                ' last entry when reversed, the first otherwise.
                df = GenStrutFromAngles(ix1, WP, WL, iWL1(i1), iWL1, NN, NV, posL, STRpos, w2rot, False, Nothing, True)
                If df IsNot Nothing Then
                    If df.Count > 0 Then
                        Project3D_Utilities.StrutSmartGeneration.AddStrutPosItem(df(0), STRpos, posL, i1, ix1, True, True, -1)

                        If reverseList1 Then
                            posL(i1).R(posL(i1).R.Count - 1).StrutIndexPos = STRpos.Count - 1
                        Else
                            posL(i1).R(0).StrutIndexPos = STRpos.Count - 1
                        End If

                    End If 'count >0 
                End If 'Not nothing

                ' Repeats the steps for wale 2, using wale 1's angle.
                ix2 = 0
                If reverseList2 Then ix2 = WL(iWL1(i2)).ReturnLength(NN, NV, WP, Nothing, False)
                Dim df2 As List(Of RelPositionFromStart)
                df2 = New List(Of RelPositionFromStart)
                df2 = GenStrutFromAngles(ix2, WP, WL, iWL1(i2), iWL1, NN, NV, posL, STRpos, w1rot, False, Nothing, True)
                If df2 IsNot Nothing Then
                    If df2.Count > 0 Then
                        Project3D_Utilities.StrutSmartGeneration.AddStrutPosItem(df2(0), STRpos, posL, i2, ix2, True, True, -1)

                        If reverseList2 Then
                            posL(i2).R(posL(i2).R.Count - 1).StrutIndexPos = STRpos.Count - 1
                        Else
                            posL(i2).R(0).StrutIndexPos = STRpos.Count - 1
                        End If
                    End If
                End If


            End Sub

            ''' <summary>
            ''' Builds the sorted candidate strut positions along a wale of length Lmax, using
            ''' existing positions ValP and target spacing Shor. Returns Nothing when Lmax is not
            ''' longer than Shor, or not longer than a positive Smin. ValP is indexed directly at n
            ''' - 1, and the gap logic expects ascending values.
            ''' </summary>
            Public Shared Function GenInitialListOfPossibleStrutPosNew(ByRef ValP As List(Of Double), ByRef Lmax As Double, ByRef Shor As Double, ByRef sInit As Double, ByRef POS As RelStrutPositionList, Optional Smin As Double = -1) As List(Of Double)
                'ENTERS INITIAL POINTS (of free locations)
                'E.G ON walers : ValP = 0, 5, 10, 15, 20, 35, 50
                'E.G ON walers : ValP = 3, 10.5, 18, 20, 30, 45, 51
                'E.G ON walers : ValP = 1.5, 3, 8, 12, 18, 29
                Dim i As Integer
                Dim ValP1 As New List(Of Double)

                If Smin > 0 Then
                    If Lmax <= Smin Then Return Nothing
                End If

                If Lmax <= Shor Then
                    Return Nothing
                End If


                Dim Smax0, Sminx As Double
                ' Middle gaps wider than 1.25 * Shor get filled. When Smin is negative, the edge
                ' margin is Int(0.4 * Shor), so Shor = 6 gives Smax0 = 7.5 and Sminx = 2. A Smin
                ' of exactly 0 is kept as a zero margin.
                Smax0 = 1.25 * Shor
                Sminx = Smin
                If Smin < 0 Then Sminx = Int(0.4 * Shor)


                ValP1.AddRange(ValP)


                Dim n As Integer
                n = ValP.Count - 1
                Dim ValPright As New List(Of Double)
                ' The right edge is filled only when its end has no strut, starting from the
                ' second-to-last position. The new values go in before the last value, and the
                ' list is re-sorted.
                If POS.EndPosHasStrut = False Then
                    ValPright = AddCandidateToRightEdge(Lmax, ValP(n - 1), Shor, Sminx)
                End If
                If ValPright IsNot Nothing Then
                    ValP1.InsertRange(n, ValPright)
                End If
                ValP1.Sort()


                Dim ValP2 As List(Of Double)
                ' Interior gaps are filled only with four or more values, and only from ValP(1) to
                ' ValP(n - 1), which leaves the outer gaps to the edge routines. Walking right to
                ' left keeps each insert index i + 1 valid, because inserting higher up never
                ' shifts the lower original values.
                If n >= 3 Then
                    For i = n - 2 To 1 Step -1
                        ValP2 = New List(Of Double)
                        ValP2 = AddCandidateToCenterPoints(ValP(i + 1), ValP(i), Shor, Smax0)
                        If ValP2 IsNot Nothing Then ValP1.InsertRange(i + 1, ValP2)
                    Next
                    ValP1.Sort()
                End If

                Dim ValPleft As New List(Of Double)
                ' The left edge starts from the second value of the already extended list and
                ' works down toward 0. Its values come back descending, so they are reversed
                ' before going in after the first value.
                If POS.StartPosHasStrut = False Then
                    ValPleft = AddCandidateToLeftEdge(Lmax, ValP1(1), Shor, Sminx)
                End If

                If ValPleft IsNot Nothing Then
                    If ValPleft.Count > 0 Then
                        ValPleft.Reverse()
                        ValP1.InsertRange(1, ValPleft)
                    End If
                End If
                ValP1.Sort()

                Return ValP1
            End Function
            ''' <summary>
            ''' Steps by Shor from startX1 toward Lmax, keeping points below limX = Lmax - SminEdge,
            ''' and may add limX itself. Returns Nothing when startX1 is already at or past limX.
            ''' With Lmax = 50, startX1 = 35, Shor = 6 and SminEdge = 2, limX is 48 and the
            ''' candidates are 41 and 47. With startX1 = 45 and Shor = 4, the only candidate is 48.
            ''' </summary>
            Public Shared Function AddCandidateToRightEdge(ByRef Lmax As Double, ByRef startX1 As Double, ByRef Shor As Double, ByRef SminEdge As Double) As List(Of Double)
                Dim val1 As New List(Of Double)
                Dim startX As Double = startX1
                Dim endX As Double = Lmax
                Dim limX As Double = Lmax - SminEdge

                If startX >= limX Then Return Nothing
                ' When one full step passes Lmax, limX alone is returned if more than SminEdge
                ' separates it from startX. For example, startX = 44 and Shor = 8 give just 48.
                ' Otherwise the loop adds limX only when the gap is exactly SminEdge, and else
                ' returns an empty list.
                If (startX + Shor > endX) Then
                    If startX + SminEdge < limX Then
                        val1.Add(limX)
                        Return val1

                    End If
                End If

                Dim x As Double
                x = startX
                Dim newx As Double = x + Shor
                Do While x < endX
                    If newx < limX Then
                        val1.Add(newx)
                    ElseIf newx >= limX And x + SminEdge <= limX Then
                        val1.Add(limX)
                        x = limX
                    End If
                    newx = newx + Shor
                    x = newx
                Loop
                Return val1

            End Function
            ''' <summary>
            ''' Mirrors the right-edge routine toward 0. It steps down by Shor while above SminEdge,
            ''' may end with SminEdge itself, and returns values in descending order. For example,
            ''' startX = 15, Shor = 6 and SminEdge = 2 give 9, then 3.
            ''' </summary>
            Public Shared Function AddCandidateToLeftEdge(ByRef Lmax As Double, ByRef startX As Double, ByRef Shor As Double, ByRef SminEdge As Double) As List(Of Double)
                Dim val1 As New List(Of Double)
                Dim endX As Double = 0
                Dim limX As Double = SminEdge

                If startX <= limX Then Return Nothing
                If startX - Shor < endX Then
                    If startX - SminEdge > limX Then
                        val1.Add(limX)
                        Return val1
                    End If
                End If

                Dim x As Double
                x = startX
                Dim newx As Double = x - Shor
                Do While x > endX
                    If newx > limX Then
                        val1.Add(newx)
                    ElseIf newx <= limX And x - SminEdge >= limX Then
                        val1.Add(limX)
                        x = limX
                    End If
                    newx = newx - Shor
                    x = newx
                Loop
                Return val1

            End Function
            ''' <summary>
            ''' Splits the gap from startX to LimR evenly when it exceeds Smax; a gap of Smax or
            ''' less gives Nothing. The point count is d0 / Shor converted by CType, which rounds to
            ''' the nearest integer rather than truncating. For example, startX = 10, LimR = 20,
            ''' Shor = 3 and Smax = 3.75 give n = 3, and the points are 12.5, 15 and 17.5, each
            ''' rounded to one decimal.
            ''' </summary>
            Public Shared Function AddCandidateToCenterPoints(ByRef LimR As Double, ByRef startX As Double, ByRef Shor As Double, ByRef Smax As Double) As List(Of Double)
                Dim val1 As New List(Of Double)
                Dim x As Double = startX
                If LimR - x <= Smax Then Return Nothing

                Dim d0 As Double
                d0 = LimR - x
                Dim n As Integer
                n = CType(d0 / Shor, Integer)
                Dim newx As Double
                For i = 1 To n
                    newx = Math.Round(startX + (d0 * i) / (n + 1), 1)
                    val1.Add(newx)
                Next
                Return val1
            End Function

            ''' <summary>
            ''' Returns True on the first pair forming a re-entrant corner. It tests each pair with
            ''' i &lt; j, then the last wale against the first. Fewer than three wales gives False,
            ''' and finishing the loops returns the Boolean default, False.
            ''' </summary>
            Public Shared Function ExamineWalersForReEntrantCorners(ByRef iWL1 As List(Of Integer), ByRef WL As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter),
                                       ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep) As Boolean

                If iWL1 Is Nothing Then Return False
                If iWL1.Count <= 2 Then Return False
                Dim n As Integer = iWL1.Count - 1

                For i = 0 To n - 1
                    For j = i + 1 To n
                        If WL(iWL1(i)).WallSegmentFormsReentrantCorner(WL, False, WL(iWL1(j)), NN, NV, WP, P3, -1) Then
                            Return True
                        End If
                    Next
                Next

                If WL(iWL1(n)).WallSegmentFormsReentrantCorner(WL, False, WL(iWL1(0)), NN, NV, WP, P3, -1) Then
                    Return True
                End If


            End Function
            ''' <summary>
            ''' Uses the same pair scan as ExamineWalersForReEntrantCorners, but marks the corner
            ''' ends of every matching pair instead of stopping at the first. Fewer than three wales
            ''' does nothing.
            ''' </summary>
            Public Shared Sub SetWalersSettingsForReEntrantCorners(ByRef iWL1 As List(Of Integer), ByRef WL As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter),
                                       ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep)
                If iWL1 Is Nothing Then Return
                If iWL1.Count <= 2 Then Return

                Dim n As Integer = iWL1.Count - 1
                For i = 0 To n - 1
                    For j = i + 1 To n
                        If WL(iWL1(i)).WallSegmentFormsReentrantCorner(WL, False, WL(iWL1(j)), NN, NV, WP, P3, -1) Then
                            SetReEntrantCornerWaleSettings(WL(iWL1(i)), WL(iWL1(j)), NN, NV, WP)
                        End If
                    Next
                Next

                If WL(iWL1(n)).WallSegmentFormsReentrantCorner(WL, False, WL(iWL1(0)), NN, NV, WP, P3, -1) Then
                    SetReEntrantCornerWaleSettings(WL(iWL1(n)), WL(iWL1(0)), NN, NV, WP)
                End If


            End Sub


            ''' <summary>
            ''' The flags set by GetAngleBetweenMatchingWales tell which end of each wale sits on
            ''' the shared node, and that end's waler index is set to -3 on both wales.
            ''' </summary>
            Public Shared Sub SetReEntrantCornerWaleSettings(ByRef w1 As WaleSegment, ByRef w2 As WaleSegment,
                                       ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter))

                Dim commonNodeIsStart, thisWallIsAtStart As Boolean
                Dim ang = w1.GetAngleBetweenMatchingWales(Nothing, w2, NN, NV, WP, False, commonNodeIsStart, thisWallIsAtStart)

                If thisWallIsAtStart Then
                    w1.StartWalerIndex = -3
                Else
                    w1.EndWalerIndex = -3
                End If

                If commonNodeIsStart Then
                    w2.StartWalerIndex = -3
                Else
                    w2.EndWalerIndex = -3
                End If

            End Sub


        End Class

        Public Class WallPerimeterWiz

            ''' <summary>
            ''' Sets up one wall perimeter in a fixed order. Model sections and perimeters are
            ''' refreshed first, then items and bracing lines are built, then anchors are placed on
            ''' those lines. Last, items are renamed with prefixes "P" and "S", with secondary items
            ''' numbered separately.
            ''' </summary>
            Public Shared Sub GenerateWallItemsAndBracingLinesAndAnchors(ByRef WP As WallPerimeter, ByRef DS As DesignSection, ByRef WallIndex As Integer, ByRef MyWallSecIndx As Integer, ByRef WLSEC() As Wall, ByRef DSindx As Integer, ByRef WPindex As Integer, ByRef P3 As Project3D_Deep, Optional CheckIfSupportIsTieback As Boolean = True)

                P3.UpdateWallSectionsInModel()
                P3.UpdateWallPerimetersInModel()
                GenerateWallItemsAndBracingLines(WP, DS, WallIndex, MyWallSecIndx, WLSEC, DSindx, P3)
                AddGroundAnchorsOnWallBracingLinesOnWallItems(WP, DS, WallIndex, WPindex, P3, CheckIfSupportIsTieback)
                RenameWallItemsInPerimeter(WP, P3.DxLinkWrap, True, "P", "S")

            End Sub

            ''' <summary>
            ''' Does nothing if the perimeter has no segments or the wall has no supports. Each
            ''' segment gets the design section and wall indices before its bracing lines are
            ''' derived. All segments take items from the same section, WLSEC(MyWallSecIndx), with
            ''' single-section mode off.
            ''' </summary>
            Public Shared Sub GenerateWallItemsAndBracingLines(ByRef WP As WallPerimeter, ByRef DS As DesignSection, ByRef WallIndex As Integer, ByRef MyWallSecIndx As Integer, ByRef WLSEC() As Wall, ByRef DSindx As Integer, ByRef P3 As Project3D_Deep)
                If WP.SEGS.Count = 0 Then Return
                Dim SupportsIndx1 As New List(Of Integer)
                SupportsIndx1 = DS.ListOfSupportsAtWallWithoutStages(WallIndex, True)

                If SupportsIndx1.Count = 0 Then Return

                For j = 0 To WP.SEGS.Count - 1
                    WP.SEGS(j).DSindex = DSindx
                    WP.SEGS(j).WallIndex = WallIndex
                    WP.SEGS(j).SetBracingLinesFromDS(WP, P3.DesignSections, P3.NODES, P3.NODES_VAR, P3)
                    GenerateWallItemsForWallSegment(WP.SEGS(j), P3, WLSEC(MyWallSecIndx), WP, False)
                Next

            End Sub


            ''' <summary>
            ''' Applies one wall section to every segment and always builds individual items.
            ''' </summary>
            Public Shared Sub GenerateWallItemsForWallPerimeter(ByRef WP As WallPerimeter, ByRef P3 As Project3D_Deep, ByRef WALLSEC As Wall)
                For Each seg In WP.SEGS
                    GenerateWallItemsForWallSegment(seg, P3, WALLSEC, WP, False)
                Next


            End Sub
            ''' <summary>
            ''' Picks each segment's section by its own WallSectionIndex, so WALLSEC must cover
            ''' every index in use.
            ''' </summary>
            Public Shared Sub GenerateWallItemsForWallPerimeter(ByRef WP As WallPerimeter, ByRef P3 As Project3D_Deep, ByRef WALLSEC() As Wall, Optional SetSingleSections As Boolean = False)
                'THIS DETERMINES THE PROPERTIES OF WALL ITEMS topdown

                For Each seg In WP.SEGS
                    GenerateWallItemsForWallSegment(seg, P3, WALLSEC(seg.WallSectionIndex), WP, SetSingleSections)
                Next


            End Sub

            ''' <summary>
            ''' Rebuilds a segment's items after clearing its list. In single-section mode, only the
            ''' section tag is set and the model is not updated. Otherwise items are auto-completed,
            ''' with WallType 0 using the variant given half of WALLSEC.S. The result is stored on
            ''' WSEG.Items through CloneThroughSerialization, and this one segment is pushed to the
            ''' model.
            ''' </summary>
            Public Shared Sub GenerateWallItemsForWallSegment(ByRef WSEG As WallSegment, ByRef P3 As Project3D_Deep, ByRef WALLSEC As Wall, ByRef WP As WallPerimeter, Optional SetSingleSection As Boolean = False)
                Dim segDx As WallSegmentDx = WSEG.GetSegmentDx(P3)
                Dim wallTag As String = WALLSEC.Tag
                segDx.useSingleSection = SetSingleSection
                segDx.ItemList.Clear()
                If segDx.useSingleSection Then
                    segDx.SetSingleSection(wallTag)
                Else
                    If WALLSEC.WallType = 0 Then
                        segDx.AutoComplete_DK(wallTag, True, True, WALLSEC.S / 2)
                        segDx.useSingleSection = False
                        WSEG.UseIndividualElements = True
                        WSEG.Items = DeepExLink.Utilities.XML.CloneThroughSerialization(Of WallSegmentDx)(segDx)
                    Else
                        WSEG.UseIndividualElements = True
                        segDx.AutoComplete(wallTag, True, True)
                        segDx.useSingleSection = False
                        WSEG.Items = DeepExLink.Utilities.XML.CloneThroughSerialization(Of WallSegmentDx)(segDx)
                    End If
                    Dim segList As New List(Of WallSegment)
                    segList.Add(WSEG)
                    P3.UpdateWallSegmentsInModel(segList, WP, P3)
                    segDx = WSEG.GetSegmentDx(P3)
                End If
            End Sub


            ''' <summary>
            ''' Adds and names ground anchor rows on each bracing line of each segment. Bracing line
            ''' iln pairs with the wall's iln-th support, so a segment cannot have more lines than
            ''' the wall has supports. A line gets anchors only if its support has a first stage
            ''' index of 0 or more and, when checking is on, is a tieback anchor.
            ''' </summary>
            Public Shared Sub AddGroundAnchorsOnWallBracingLinesOnWallItems(ByRef WP As WallPerimeter, ByRef DS As DesignSection,
                                                                            ByRef WallIndex As Integer, ByRef MyWPindex As Integer,
                                                                            ByRef P3 As Project3D_Deep, Optional CheckIfSupportIsTieback As Boolean = False)
                Dim SupportsIndx1 As New List(Of Integer)
                SupportsIndx1 = DS.ListOfSupportsAtWallWithoutStages(WallIndex, True)

                If SupportsIndx1.Count = 0 Then Return
                ' Keeps one running counter per support, shared by all segments, so anchor numbers
                ' continue along the perimeter.
                Dim AnchorNums As New List(Of Integer)
                Dim Nstages As Integer
                For j = 0 To SupportsIndx1.Count - 1
                    AnchorNums.Add(0)
                Next

                Nstages = DS.GetNumberOfStages
                'FOR EACH WALL Segment

                For iself = 0 To WP.SEGS.Count - 1
                    For iln = 0 To WP.SEGS(iself).BracingLines.Count - 1
                        Dim fstIndex As Integer = DS.GetSupportFirstStage(DS.Supports(SupportsIndx1(iln)))
                        Dim SupportIsTieBack As Boolean = True
                        If CheckIfSupportIsTieback Then
                            If DS.Supports(SupportsIndx1(iln)).Type <> SupportType.TieBackAnchor Then SupportIsTieBack = False
                        End If
                        If fstIndex >= 0 And SupportIsTieBack Then
                            Dim jstart As Integer = P3.Anchors3D.Count
                            Project3D_Utilities.GroundAnchor.AddGroundAnchorRowOnWallItemsBracingLine(P3.Anchors3D, WP.SEGS(iself).BracingLines(iln), WP.SEGS(iself), MyWPindex, iself, Nstages, fstIndex, P3)
                            Dim jEnd As Integer = P3.Anchors3D.Count
                            For j = jstart To jEnd - 1
                                AnchorNums(iln) += 1
                                P3.Anchors3D(j).Name = ChrW(65 + iln) & AnchorNums(iln)
                            Next
                        End If

                    Next
                Next
            End Sub
            ''' <summary>
            ''' Renames items on the model perimeter whose tag is WP.Tag, and does nothing if there
            ''' is none. The primary and secondary counters run across all segments in order. Items
            ''' are sorted by position first, so numbers follow the wall. Single-section segments
            ''' get new prefixes but keep their item names. When NameSecondary is False, secondary
            ''' items take primary names and use up primary numbers.
            ''' </summary>
            Public Shared Sub RenameWallItemsInPerimeter(ByRef WP As WallPerimeter, dxWrapper As DxLinkWrapperClass, ByRef NameSecondary As Boolean, ByRef PrefixMain As String, ByRef PrefixSec As String)
                Dim seclink = dxWrapper.internalProject.CurrentModel.GetWallPerimeter(WP.Tag)

                If seclink Is Nothing Then Return

                Dim indexPrimary As Integer = 1
                Dim indexSecondary As Integer = 1
                For Each segment In seclink.WallSegments
                    UpdateSegmentPrefixes(segment, PrefixMain, PrefixSec)
                    If Not segment.useSingleSection Then
                        segment.SortItemListByPosition()
                        For Each item In segment.ItemList
                            If item.isSecondary And NameSecondary Then
                                item.Name = segment.itemSecondaryKeyManager.getNameForIndex(indexSecondary)
                                indexSecondary += 1
                            Else
                                item.Name = segment.itemKeyManager.getNameForIndex(indexPrimary)
                                indexPrimary += 1
                            End If
                        Next
                    End If

                Next
            End Sub
            ''' <summary>
            ''' Skips a missing segment rather than calling SetPrefixes on it.
            ''' </summary>
            Public Shared Sub UpdateSegmentPrefixes(seg As WallSegmentDx, ByRef prefixMain As String, ByRef prefixSecondary As String)
                If seg IsNot Nothing Then
                    seg.SetPrefixes(prefixMain, prefixSecondary)
                End If
            End Sub

        End Class
        Partial Public Class Surface3Dtool


        End Class
    End Class

End Module
End Namespace
