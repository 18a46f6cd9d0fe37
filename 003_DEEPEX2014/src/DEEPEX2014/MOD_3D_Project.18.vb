' Ground anchors fixed to wall items are repositioned and renamed, perimeters are built from a
' tab-separated file or a point array, and wall segments lying on a given perimeter are deleted.
' Struts are generated across the walers of one wall perimeter at one elevation. Anchors are tied
' to wall perimeter segments through their bracing line tag, and new nodes are appended to the
' project node list, which perimeter points reference by index and TAG. Strut generation works in
' stages. It finds the walers at the elevation, builds end-marked position lists for them, places
' re-entrant corner struts first and then adds the struts, before an optional user prompt.
Imports DeepEx.DATA_IN
Imports DeepEx.DGN
Imports DeepEx.Utility.Interop
Imports DEEPEX2014.MOD_3D_Systems
Imports DEEPEX2014.MOD_3D_Project.StrutPositionProperties
Imports DeepEx.Serialization
Imports DeepEx

Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Utilities

        Partial Public Class GroundAnchor


            ''' <summary>
            ''' Anchors whose start/end nodes cannot be resolved are dropped. An anchor attached to
            ''' a wall item and connected at its start to a bracing line gets its start X moved onto
            ''' that item, offset by half the wall width. Anchors with AttachToWallItem set but an
            ''' empty tag are left as they are.
            ''' </summary>
            Public Shared Sub RepositionAnchorsAttachedToWallItems(ByRef A3 As List(Of Anchor3D), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
                If A3.Count = 0 Then Return
                ' Walks backwards so that removing the current anchor does not shift the indices
                ' still to be visited.
                For n = A3.Count - 1 To 0 Step -1
                    Dim myA As Anchor3D = A3(n)
                    Dim myNodes As List(Of DEEPEX2014.NODE) = myA.GetStartEndNodes(P3.DesignSections, P3.NODES, Nothing, P3.WaleSegments, P3.WallPerimeters, True, P3)
                    If myNodes Is Nothing Then
                        A3.Remove(myA)
                    ElseIf myNodes.Count = 0 Then
                        A3.Remove(myA)
                    Else
                        If myA.AttachToWallItem = True And myA.ConnectToBracingLineStart Then
                            If myA.AttachToWallItemTag <> "" Then
                                Dim i, j, k As Integer
                                ' The returned value is used as the perimeter index and the second
                                ' argument as the segment index, as in WP(i).SEGS(j) below.
                                i = BracingLineUtilities.GetWallPerimeterAndSegByTag(myA.ConnectBracingLineTagStart, j, WP, k)
                                ' A negative perimeter or segment index means the tag could not be
                                ' placed, and the anchor is removed.
                                If i >= 0 And j >= 0 Then
                                    Dim WI As DeepExLink.WallItemDx = P3.GetWallItemByTag(myA.AttachToWallItemTag, i, j)
                                    If WI IsNot Nothing Then
                                        Dim myWS As WallSegment = WP(i).SEGS(j)
                                        Dim myItem As DeepExLink.Vertex = myWS.GetWallItemDXRelativePosition(WI, False)
                                        ' The X is the item's position relative to its segment.
                                        ' For example, an item at 3.0 on a wall of width 0.6 gives
                                        ' a start X of 3.3. If the wall section is not found, no
                                        ' half-width offset is added.
                                        myA.X_START.X = myItem.x

                                        Dim myWall As Wall = Wall.ReturnFromTag(P3.WallSections, WI.SectionTag)
                                        If myWall IsNot Nothing Then
                                            myA.X_START.X += myWall.W / 2
                                        End If
                                        ' Called only after X_START.X has its final value, so the
                                        ' reset sees the moved position.
                                        myA.ResetElevations(P3)
                                    Else
                                        A3.Remove(myA)
                                    End If
                                Else
                                    A3.Remove(myA)
                                End If
                            End If
                        End If
                    End If
                    ' Stops early once every anchor has been removed.
                    If A3.Count = 0 Then Exit For
                Next
            End Sub

            ''' <summary>
            ''' Returns the perimeter from the bracing line tag when the anchor connects at its
            ''' start to a bracing line. Otherwise, when UseWale1 is set, it takes the perimeter of
            ''' the anchor's first wale segment, and in all other cases it returns -1. The by-ref
            ''' locals receive outputs that are discarded.
            ''' </summary>
            Public Shared Function GetWallPerimeterIndex(ByRef A3 As Anchor3D, ByRef P3 As Project3D_Deep) As Integer
                If A3.ConnectToBracingLineStart Then
                    Dim iPer As Integer = -1
                    Dim iSeg As Integer = -1

                    Return BracingLineUtilities.GetWallPerimeterAndSegByTag(A3.ConnectBracingLineTagStart, iPer, P3.WallPerimeters, iSeg)

                Else
                    If A3.UseWale1 Then
                        ' The first argument is an output (the wale's segment index), so a
                        ' local takes it and the anchor's WS_Index1 stays as it is.
                        Dim iSegW As Integer
                        Return P3.WaleSegments(A3.WS_Index1).GetWallPerimeterIndex(iSegW, P3.WallPerimeters)
                    End If
                End If
                Return -1
            End Function

            ''' <summary>
            ''' Names anchors per wall item, segment by segment. With an empty BASE_DES each item's
            ''' own Name is the base. Otherwise a running counter across the whole perimeter is
            ''' used. For example, two segments with two items each give bases "1", "2", "3" and
            ''' "4", and the BASE_DES text itself does not appear in the names.
            ''' </summary>
            Public Shared Sub RenameAnchorsAttachedToWallPerimeterItems(ByRef A3 As List(Of Anchor3D), ByRef WP As WallPerimeter, ByRef BASE_DES As String, ByRef P3 As Project3D_Deep)
                Dim DES As String
                If BASE_DES <> "" Then DES = BASE_DES
                Dim iX As Integer = 0
                Dim DIV_CHAR As String = "-"
                For i = 0 To WP.SEGS.Count - 1
                    Dim xList As List(Of DeepExLink.WallItemDx) = WP.SEGS(i).GetItemList(P3)
                    If xList.Count > 0 Then
                        For j = 0 To xList.Count - 1
                            If BASE_DES = "" Then
                                DES = xList(j).Name
                            Else
                                iX += 1
                                ' The integer counter is converted implicitly to a string here.
                                DES = iX
                            End If
                            RenameAnchorsAttachedToPileWallItem(A3, xList(j), DES, DIV_CHAR, P3)
                        Next
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Collects the anchors connected at their start to a bracing line and attached to this
            ''' item's tag, then lists their distinct start elevations. After sorting, each
            ''' elevation receives a letter, so anchors sharing an elevation share a name. For
            ''' example, elevations -2, -5 and -2 yield two letters, A and B, in sorted order.
            ''' </summary>
            Public Shared Sub RenameAnchorsAttachedToPileWallItem(ByRef A3 As List(Of Anchor3D), ByRef WI As DeepExLink.WallItemDx, ByRef BASE_DES As String, ByRef DIV_CHAR As String, ByRef P3 As Project3D_Deep)
                If A3.Count = 0 Then Return
                Dim iAN As New List(Of Integer)
                Dim rST As New List(Of Double)
                For i = 0 To A3.Count - 1
                    If A3(i).ConnectToBracingLineStart Then
                        If A3(i).AttachToWallItemTag = WI.Tag Then
                            iAN.Add(i)
                            rST.Add(A3(i).GetStartElev(P3.DesignSections, P3.NODES, Nothing, P3.WaleSegments, P3.WallPerimeters, False, P3))
                        End If
                    End If
                Next
                ' With no matching anchor the names stay unchanged.
                If rST.Count = 0 Then Return
                ListRemoveDuplicates(rST)
                ' nS is the upper bound, so rArr holds nS+1 values, one per distinct elevation.
                Dim nS As Double = rST.Count - 1
                Dim rArr(nS) As Double
                For i As Integer = 0 To nS
                    rArr(i) = rST(i)
                Next
                Array_Sort(rArr, True)
                ' 64 is one below the code of "A", so the first pass through the loop produces
                ' "A".
                Dim iLET As Integer = 64
                For i As Integer = 0 To nS
                    iLET += 1
                    For j = 0 To iAN.Count - 1
                        ' Elevations are recomputed and compared after rounding both to three
                        ' decimals, so tiny floating differences still match a sorted level.
                        If Math.Round(A3(iAN(j)).GetStartElev(P3.DesignSections, P3.NODES, Nothing, P3.WaleSegments, P3.WallPerimeters, False, P3), 3) = Math.Round(rArr(i), 3) Then
                            A3(iAN(j)).Name = BASE_DES & DIV_CHAR & ChrW(iLET)
                        End If
                    Next
                Next

            End Sub

        End Class

        ''' <summary>
        ''' Shared settings with process-wide lifetime. A value set by one caller persists and is
        ''' seen by every later caller until it is reassigned.
        ''' </summary>
        Public Class WaleStrutAddConfiguration
            Public Shared TYPE_CONFIG As Integer = 1
            Public Shared KeepNormal As Boolean = True
            Public Shared RoundDistances As Boolean = True
            Public Shared RoundDL As Double = 0.5

            Public Shared WaleSecIndx As Integer
            Public Shared StutSecIndx As Integer

            Public Shared L As Double
            Public Shared HOR_SPACE As Double
            Public Shared OptAddMult As Boolean

            Public Shared WALETAG1 As String
            Public Shared WALETAG2 As String

            Public Shared LX1 As Double
            Public Shared LX2 As Double


        End Class

        Public Class Perimeters

            ''' <summary>
            ''' Reads a tab-separated node file, skipping the first line as headers. A row with four
            ''' fields is name, X, Y, Z. A row with three fields is X, Y, Z, and the name is built
            ''' from the running count. Rows with any other field count are ignored but still
            ''' advance the count. Returns Nothing when no row is usable.
            ''' </summary>
            Public Shared Function ImportPerimeterFromFile(ByRef fname As String, ByRef P3 As Project3D_Deep, Optional ResetNodes As Boolean = False) As Perimeter3D
                Dim myPerim As New Perimeter3D(True)
                myPerim.Name = "New Perimeter"
                ' A fixed file number is used, so it is closed first in case an earlier call left
                ' it open.
                Dim f As Integer = 139
                FileClose(f)
                ' Numbering continues after the existing nodes unless ResetNodes clears them, in
                ' which case it starts from zero.
                Dim count As Integer = P3.NODES.Count - 1
                If ResetNodes Then
                    P3.NODES.Clear()
                    count = -1
                End If
                Dim nTOT As Integer = count
                Dim newNodes As New List(Of DEEPEX2014.NODE)
                FileOpen(f, fname, OpenMode.Input)
                Dim headers = LineInput(f).Split(vbTab)
                While EOF(f) = False
                    Dim data = LineInput(f).Split(vbTab)
                    Dim newNode As New NODE(True)
                    newNode.Index = -1
                    count += 1
                    If data.GetUpperBound(0) = 3 Then
                        newNode.Name = data(0)
                        newNode.X = data(1)
                        newNode.Y = data(2)
                        newNode.Z = data(3)
                        newNode.Index = count
                    End If
                    If data.GetUpperBound(0) = 2 Then
                        ' The + binds tighter than &, so with five existing nodes the first
                        ' three-field row is named "N6".
                        newNode.Name = "N" & count + 1
                        newNode.X = data(0)
                        newNode.Y = data(1)
                        newNode.Z = data(2)
                        newNode.Index = count
                    End If

                    ' An Index still at -1 marks a row that matched neither layout.
                    If newNode.Index >= 0 Then newNodes.Add(newNode)
                End While
                FileClose(f)
                If newNodes.Count > 0 Then
                    Dim myN As Integer = newNodes.Count - 1
                    ' If the last point repeats the first in plan (exact X and Y, Z ignored), it
                    ' is dropped and the perimeter is marked closed.
                    If newNodes(0).X = newNodes(myN).X And newNodes(0).Y = newNodes(myN).Y Then
                        newNodes.RemoveAt(myN)
                        myPerim.IsOpen = False
                    End If
                    myPerim.PTS.Clear()
                    For i = 0 To newNodes.Count - 1
                        ' Clones are appended to the project nodes, and the perimeter stores the
                        ' new index and that node's TAG.
                        P3.NODES.Add(newNodes(i).Clone(True))
                        nTOT = P3.NODES.Count - 1
                        myPerim.AddNode(nTOT, P3.NODES(nTOT).TAG, False)
                    Next
                    Return myPerim
                Else
                    Return Nothing
                End If
            End Function

            ''' <summary>
            ''' Builds one perimeter point per Dpoint and links each to a node in NN at elevation Z.
            ''' A Nothing array just clears the perimeter. When ExamineExistingNodes is set and NN
            ''' has nodes, every point but the last reuses an exact plan match if one exists. The
            ''' last point instead closes the perimeter when it lies within TOL of the first point.
            ''' </summary>
            Public Shared Sub GeneratePerimeterAndNodesFromDpoints(ByRef PER As Perimeter3D, ByRef NN As List(Of DEEPEX2014.NODE), ByRef PT() As ModMain.Dpoint, Optional Z As Double = 0, Optional ExamineExistingNodes As Boolean = False, Optional TOL As Double = 0)
                Dim iPTS As Integer = -1
                If PT IsNot Nothing Then
                    iPTS = PT.GetUpperBound(0)
                Else
                    PER.PTS.Clear()
                    Exit Sub
                End If
                Dim iNN As Integer = -1
                If NN IsNot Nothing Then
                    iNN = NN.Count - 1
                End If

                PER.PTS.Clear()
                For i = 0 To iPTS
                    PER.PTS.Add(New PerimeterPointInfo)
                Next


                If ExamineExistingNodes And iNN >= 0 Then
                    For i = 0 To iPTS
                        ' No TOL is passed, so reuse needs an exact X and Y match. Nodes added
                        ' earlier in this loop are also searched, so a point repeated inside the
                        ' array reuses the node created for its first occurrence.
                        Dim n As Integer = DpointArrayMatchesNodeAtPlan(PT(i), NN)
                        If i < iPTS Then
                            If n < 0 Then
                                NN.Add(New DEEPEX2014.NODE(True))
                                iNN = NN.Count - 1
                                NN(iNN).X = PT(i).X
                                NN(iNN).Y = PT(i).Y
                                NN(iNN).Z = Z
                                NN(iNN).Index = i
                                NN(iNN).Name = "N" & iNN + 1
                                PER.PTS(i).N1 = iNN
                                PER.PTS(i).NodeTAG = NN(iNN).TAG

                            Else
                                PER.PTS(i).N1 = n
                                ' Only reused nodes get IsVAR cleared. New nodes keep whatever the
                                ' PerimeterPointInfo constructor set.
                                PER.PTS(i).IsVAR = False
                                PER.PTS(i).NodeTAG = NN(n).TAG
                            End If
                        Else
                            ' The last point is never matched against existing nodes. With four
                            ' points where the fourth equals the first, three points remain and
                            ' IsOpen becomes False.
                            If DPointWithinTolerance(PT(i), PT(0), TOL) Then
                                PER.PTS.RemoveAt(iPTS)
                                PER.IsOpen = False
                            Else
                                NN.Add(New DEEPEX2014.NODE(True))
                                iNN = NN.Count - 1
                                NN(iNN).X = PT(i).X
                                NN(iNN).Y = PT(i).Y
                                NN(iNN).Z = Z
                                NN(iNN).Index = i
                                NN(iNN).Name = "N" & iNN + 1
                                PER.PTS(i).N1 = iNN
                                PER.PTS(i).NodeTAG = NN(iNN).TAG
                            End If
                        End If

                    Next
                Else
                    ' Without examination every point, including a repeated closing point, gets a
                    ' fresh node, and the perimeter stays as open or closed as it was.
                    For i = 0 To iPTS
                        NN.Add(New DEEPEX2014.NODE(True))
                        iNN = NN.Count - 1
                        NN(iNN).X = PT(i).X
                        NN(iNN).Y = PT(i).Y
                        NN(iNN).Z = Z
                        NN(iNN).Index = i
                        NN(iNN).Name = "N" & iNN + 1
                        PER.PTS(i).N1 = iNN
                        PER.PTS(i).NodeTAG = NN(iNN).TAG
                    Next
                End If


            End Sub

            ''' <summary>
            ''' Returns the index of the first node whose X and Y match the point, ignoring Z, or -1
            ''' when none does or NN is Nothing. A zero TOL demands exact equality. Otherwise each
            ''' coordinate is tested against a band of plus or minus TOL around the node.
            ''' </summary>
            Public Shared Function DpointArrayMatchesNodeAtPlan(ByRef PT As ModMain.Dpoint, ByRef NN As List(Of DEEPEX2014.NODE), Optional TOL As Double = 0) As Integer
                Dim [iN] As Integer = -1
                If NN Is Nothing Then Return [iN]
                If TOL = 0 Then
                    For i = 0 To NN.Count - 1
                        If PT.X = NN(i).X Then
                            If PT.Y = NN(i).Y Then
                                Return i
                            End If
                        End If
                    Next
                Else
                    For i = 0 To NN.Count - 1
                        If PointIsWithin(PT.X, NN(i).X - TOL, NN(i).X + TOL) Then
                            If PointIsWithin(PT.Y, NN(i).Y - TOL, NN(i).Y + TOL) Then
                                Return i
                            End If
                        End If
                    Next
                End If
                Return [iN]

            End Function

            ''' <summary>
            ''' Tests X and Y separately, so the accepted region is a square of half-side TOL around
            ''' NN rather than a circle.
            ''' </summary>
            Public Shared Function DPointWithinTolerance(ByRef PT As ModMain.Dpoint, ByRef NN As ModMain.Dpoint, ByRef TOL As Double) As Boolean
                If PointIsWithin(PT.X, NN.X - TOL, NN.X + TOL) Then
                    If PointIsWithin(PT.Y, NN.Y - TOL, NN.Y + TOL) Then
                        Return True
                    End If
                End If
                Return False
            End Function

            ''' <summary>
            ''' Walks wall perimeters backwards because Delete_WallPerimeter3D removes entries from
            ''' WP. A perimeter-only wall loses all its segments and is deleted whatever iPER is.
            ''' Any other wall loses only the segments matching perimeter iPER's nodes, and it is
            ''' deleted once it has no segment left.
            ''' </summary>
            Public Shared Sub DeleteItemsAttachedToPerimeter(ByVal iPER As Integer, ByRef WP As List(Of WallPerimeter), ByRef WL As List(Of WaleSegment), ByRef P3 As Project3D_Deep, Optional DeleteSurfaces As Boolean = False)
                If WP.Count > 0 Then
                    For iWALL = WP.Count - 1 To 0 Step -1
                        If WP(iWALL).UsePerimeterOnly = True Then
                            ' Segments are removed from the end so the remaining indices stay
                            ' valid.
                            For i = WP(iWALL).SEGS.Count - 1 To 0 Step -1
                                WP(iWALL).RemoveSegment3D(i, iWALL, P3)
                            Next
                            P3.Delete_WallPerimeter3D(WP, iWALL)
                        Else
                            Dim myS As Integer = WP(iWALL).SEGS.Count - 1
                            For i = myS To 0 Step -1
                                If WP(iWALL).SEGS(i).SegmentMatchesPerimeterNodes(P3.Perimeters3D(iPER)) Then
                                    WP(iWALL).RemoveSegment3D(i, iWALL, P3)
                                End If
                            Next
                            If WP(iWALL).SEGS.Count = 0 Then
                                P3.Delete_WallPerimeter3D(WP, iWALL)
                            End If
                        End If

                    Next
                End If

            End Sub

        End Class


        Partial Public Class StrutSmartGeneration

            ''' <summary>
            ''' nST is passed both as the stage used for active checks and as the stage count
            ''' argument. Nothing is generated when no waler lies at ELEV on perimeter iWP.
            ''' </summary>
            Public Shared Sub GenerateConfigurationAtElevation(ByRef ELEV As Double, ByRef IsActive() As Boolean, ByRef nST As Integer, ByRef iWP As Integer, ByRef WP As List(Of WallPerimeter), ByRef WL As List(Of WaleSegment), ByRef SHOR As Double, ByRef S3 As List(Of Strut3DD), ByRef STRUT_SEC_INDEX As Integer, UseHydraulicStrutsB As Boolean, ByRef P3 As Project3D_Deep, Optional ConsiderActiveStatus As Boolean = False)
                'get a list of walers corresponding to the elevation provided

                Dim iWL As List(Of Integer) = StrutSmartGeneration.GenerateWalerListAtWallPerimeterAndElevation(ELEV, nST, nST, iWP, WP, WL, ConsiderActiveStatus)
                If iWL Is Nothing Then Exit Sub
                If iWL.Count = 0 Then Exit Sub

                Call StrutSmartGeneration.GenerateConfiguration(IsActive, nST, iWP, WP, WL, iWL, S3, SHOR, STRUT_SEC_INDEX, P3.NODES, P3.NODES_VAR, UseHydraulicStrutsB, P3)

            End Sub

            ''' <summary>
            ''' Returns indices into WL of walers on perimeter iWP whose Z is within half a unit of
            ''' ELEV. For example, ELEV -3.0 accepts Z near -3.5 through -2.5. An empty WL returns
            ''' Nothing, while no match returns an empty list, so callers test both.
            ''' </summary>
            Public Shared Function GenerateWalerListAtWallPerimeterAndElevation(ByRef ELEV As Double, ByRef MyN As Integer, ByRef nST As Integer, ByRef iWP As Integer, ByRef WP As List(Of WallPerimeter), ByRef WL As List(Of WaleSegment), Optional ConsiderActiveStatus As Boolean = False) As List(Of Integer)
                Dim iWL As New List(Of Integer)
                Const ELEV_TOL As Double = 1 / 2

                If WL.Count = 0 Then Return Nothing

                If ConsiderActiveStatus = False Then
                    'for each waler in the wall
                    For i = 0 To WL.Count - 1
                        Dim iWP_W = WL(i).GetWallPerimeterIndex(WL(i).WS_Index, WP)
                        If iWP_W = iWP Then
                            If VAL_IsWithinTolerance(WL(i).Z, ELEV, ELEV_TOL) Then
                                iWL.Add(i)
                            End If
                        End If
                    Next

                Else
                    For i = 0 To WL.Count - 1
                        Dim iWP_W = WL(i).GetWallPerimeterIndex(WL(i).WS_Index, WP)
                        If iWP_W = iWP Then
                            ' The stage is clamped to the last entry of IsActive. With three flags
                            ' and MyN = 5, flag 2 is read.
                            Dim iX As Integer = Math.Min(MyN, WL(i).IsActive.GetUpperBound(0))
                            If WL(i).IsActive(iX) Then
                                If VAL_IsWithinTolerance(WL(i).Z, ELEV, ELEV_TOL) Then
                                    iWL.Add(i)
                                End If
                            End If
                        End If
                    Next
                End If

                Return iWL

            End Function
            Public Shared Sub GenerateConfiguration(ByRef IsActive() As Boolean, ByRef nST As Integer, ByRef iWP As Integer, ByRef WP As List(Of WallPerimeter), ByRef WL As List(Of WaleSegment), ByRef iWL As List(Of Integer), ByRef STR3 As List(Of Strut3DD), ByRef sHOR As Double, ByRef StrutSec As Integer, ByRef NN As List(Of DEEPEX2014.NODE), ByRef NV As List(Of NODE_VAR), ByRef UseHydraulicStruts As Boolean, ByRef P3 As Project3D_Deep)

                Dim iWL_Sorted As New List(Of Integer)
                ' Walers are handled in the order SortedWalerListBasedOnLength returns. RR(i) and
                ' iWL_Sorted(i) refer to the same waler throughout.
                iWL_Sorted = SortedWalerListBasedOnLength(iWL, WL, NN, NV, WP, False)

                'create the relative strut position list
                Dim myC As Integer = iWL_Sorted.Count - 1
                Dim RR As New List(Of RelStrutPositionList)


                For i = 0 To myC
                    ' Each waler's position list starts with markers at 0 and at its full length,
                    ' both with StrutIndexPos -1, so candidate positions fall between its ends.
                    RR.Add(New RelStrutPositionList(WL(iWL_Sorted(i)).Tag, iWL_Sorted(i)))
                    Dim R As New RelStrutPosition
                    R.StrutIndexPos = -1
                    R.x = 0
                    RR(i).R.Add(R)
                    Dim R2 As New RelStrutPosition
                    R2.StrutIndexPos = -1
                    R2.x = WL(iWL_Sorted(i)).ReturnLength(NN, NV, WP, WL, False)
                    RR(i).R.Add(R2)
                Next

                'FIRST generate struts for all reentrant corners not to be skipped
                Dim RX As New List(Of RelPositionFromStart)
                ' Re-entrant corner struts go into RX first, before any candidate positions are
                ' generated.
                GenerateStrutsForReEntrantCorners(iWL_Sorted, WL, WP, NN, NV, RR, RX, P3)


                ' Both tolerance and offset scale with the horizontal spacing. For example, sHOR =
                ' 6 gives a tolerance of 2.4 and an offset of 3.0.
                Dim TOL_PER As Double = 0.4 * sHOR
                Dim OFFSET As Double = 0.5 * sHOR
                Dim iW_LIST As Integer
                For i = 0 To myC
                    ' An exception on one waler is swallowed, and that waler is skipped while the
                    ' others continue.
                    Try
                        '************FIRST SEARCH FOR THREE WALER INTERSECTIONS
                        iW_LIST = iWL_Sorted(i)
                        Dim R_LIST As New List(Of Double)
                        R_LIST = GenInitialListOfPossibleStrutPos(RR(i), sHOR, -1, OFFSET)
                        If R_LIST IsNot Nothing Then
                            If R_LIST.Count > 0 Then
                                For jR = 0 To R_LIST.Count - 1
                                    Dim R_NEW As New List(Of RelPositionFromStart)
                                    R_NEW = GenStrutFromThreeAngles(R_LIST(jR), WP, WL, iW_LIST, iWL_Sorted, NN, NV, RR, RX, False)
                                    '*********SECOND SEARCH FOR 2 + Down walers INTERSECTIONS
                                    If R_NEW Is Nothing Then
                                        R_NEW = GenStrutFromExpandedAngles(R_LIST(jR), WP, WL, iW_LIST, iWL_Sorted, NN, NV, RR, RX, False)
                                    End If
                                    If R_NEW IsNot Nothing Then
                                        For k = 0 To R_NEW.Count - 1
                                            ' Only the first result that AddStrutPosItem accepts
                                            ' is kept for each candidate position.
                                            If AddStrutPosItem(R_NEW(k), RX, RR, i, R_LIST(jR), True, False, TOL_PER) Then
                                                'EXIT AT FIRST OCCURANCE FOUND
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
                ' The second pass rebuilds R_LIST from RR as it stands after the first pass. It
                ' adds results only from the expanded search, when the three-waler search finds
                ' nothing.
                For i = 0 To myC
                    iW_LIST = iWL_Sorted(i)
                    Dim R_LIST As New List(Of Double)
                    R_LIST = GenInitialListOfPossibleStrutPos(RR(i), sHOR, -1, OFFSET)
                    Try
                        If R_LIST IsNot Nothing Then

                            If R_LIST.Count > 0 Then
                                For jR = 0 To R_LIST.Count - 1
                                    Dim R_NEW As New List(Of RelPositionFromStart)
                                    R_NEW = GenStrutFromThreeAngles(R_LIST(jR), WP, WL, iW_LIST, iWL_Sorted, NN, NV, RR, RX, False)
                                    '*********SECOND SEARCH FOR 2 + Down walers INTERSECTIONS
                                    If R_NEW Is Nothing Then
                                        R_NEW = GenStrutFromExpandedAngles(R_LIST(jR), WP, WL, iW_LIST, iWL_Sorted, NN, NV, RR, RX, False)
                                        If R_NEW IsNot Nothing Then
                                            For k = 0 To R_NEW.Count - 1
                                                If AddStrutPosItem(R_NEW(k), RX, RR, i, R_LIST(jR), True, False, TOL_PER) Then
                                                    'EXIT AT FIRST OCCURANCE FOUND
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                Next
                            End If

                        End If
                    Catch ex As Exception
                    End Try
                Next

                ' With no strut position found, no struts are created and no prompt is shown.
                If RX.Count = 0 Then Exit Sub


                For i = 0 To RX.Count - 1

                    ' Each collected position becomes one strut in STR3 with the given section,
                    ' stage and hydraulic option.
                    AddStrutFromSTRpos(P3, RX(i), WL, IsActive, STR3, StrutSec, nST, UseHydraulicStruts, "")
                Next

                ' Runs after the struts are added and shows a modal Yes/No box. The recommended
                ' waler end settings are applied only when the user answers Yes.
                Dim bResult = ExamineWalersForReEntrantCorners(iWL_Sorted, WL, WP, NN, NV, P3)
                If bResult Then
                    Dim MyS1 As String = "Re-entrant corner(s) found. It is recommended that you set the waler connection at these corners so that the ends are free but axial load from one waler is acting on the other." & vbCrLf
                    MyS1 += "Would you like to use these settings?"
                    If MsgBox(MyS1, MsgBoxStyle.YesNo, MyProgName & ":  Apply Recommended Settings?") = MsgBoxResult.Yes Then
                        SetWalersSettingsForReEntrantCorners(iWL_Sorted, WL, WP, NN, NV, P3)
                    End If
                End If

            End Sub


        End Class

    End Class


End Module
End Namespace
