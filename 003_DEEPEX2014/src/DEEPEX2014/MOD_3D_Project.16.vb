' Builds and maintains the content of a 3D excavation project. It looks up project items by a
' numeric type code and a tag, copies wall, design and strut sections into another project
' instance, and fills a slab's plan outline with grids of anchors, piles or columns. The three
' grid generators follow one pattern: take the slab's draw perimeter, derive a bounding box from
' an offset outline, walk a grid spaced Sx by Sy, and keep only points inside a second,
' half-offset outline. Generated items are active from stage MyN up to MaxNumberOfStages and are
' appended to Anchors3D or SupportElementGroups. Other routines post-process anchor lists, either
' extending free lengths to the first rock layer or removing anchors whose head sits near or above
' a wall segment's top profile, and return ground elevation from the staged Surfaces3D.
Imports System.Net.Http.Headers
Imports System.Windows.Forms.DataFormats
Imports DeepExLink
Imports DeepEx2014.MODsoils
Imports DeepEx2014.MOD_Surfaces3D
Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Deep


        ''' <summary>
        ''' Maps the numeric item type to the matching collection and looks the item up by tag. In
        ''' Visual Basic a Case without statements does not fall through, so codes such as 1, 14 or
        ''' 22 leave the Select and the function ends with its default return, Nothing, the same as
        ''' Case Else.
        ''' </summary>
        Public Function ReturnProjectItem(ByRef ItemTypeToLookFor As Integer, ByRef TAG_TO_MATCH As String) As Object
            Select Case ItemTypeToLookFor

                Case 1

                Case 2, 10

                    ' Types 2 and 10 both resolve against the wall sections.
                    Return Wall.ReturnFromTag(WallSections, TAG_TO_MATCH)


                Case 3, 8
                    Try

                        ' For struts and tiebacks the tag is an array index in text form: tag "2"
                        ' returns Struts(2). A non-numeric tag or an index outside the array
                        ' raises an exception, which the Catch turns into Nothing.
                        Dim iSTR As Integer = CInt(TAG_TO_MATCH)
                        Return Struts(iSTR)
                    Catch ex As Exception
                        Return Nothing
                    End Try


                Case 4, 7
                    Try
                        Dim iSTR As Integer = CInt(TAG_TO_MATCH)
                        ' Same index-as-tag rule as for struts, applied to Tiebacks.
                        Return Tiebacks(iSTR)
                    Catch ex As Exception
                        Return Nothing
                    End Try

                Case 6
                    Return Boring.ReturnFromTag(Borings, TAG_TO_MATCH)
                Case 11
                    Return Soil.ReturnFromTag(Soils, TAG_TO_MATCH)
                Case 14
                Case 12
                    Return HydraulicStrut.ReturnFromTag(HydraulicStruts, TAG_TO_MATCH)
                Case 13
                    Return HydraulicWale.ReturnFromTag(HydraulicWalers, TAG_TO_MATCH)


                Case 20
                    Return NODE.ReturnFromTag(NODES, TAG_TO_MATCH)
                Case 21
                    Return NODE_VAR.ReturnFromTag(NODES_VAR, TAG_TO_MATCH)
                Case 22
                Case 23
                Case 24
                    Return WallPerimeter.ReturnFromTag(WallPerimeters, TAG_TO_MATCH)
                Case 25
                Case 26
                Case 27
                Case 28, 37
                    ' Types 28 and 37 share the 3D anchor list.
                    Return Anchor3D.ReturnFromTag(Anchors3D, TAG_TO_MATCH)
                Case 29
                Case 30
                Case 31
                Case 32
                Case 33
                Case 34
                    Return Strut3DD.ReturnFromTag(Struts3D, TAG_TO_MATCH)
                Case 36
                    Return WaleSegment.ReturnFromTag(WaleSegments, TAG_TO_MATCH)
                Case 38
                    Return SteelConnectionInstance.ReturnFromTag(SteelConnections, TAG_TO_MATCH)
                Case 39
                Case 40
                    Return SupportElementGroup.ReturnFromTag(SupportElementGroups, TAG_TO_MATCH)
                Case 41
                    Return SoilZone3D.ReturnFromTag(SoilZones3D, TAG_TO_MATCH)
                Case 42
                    Return BasementWall.ReturnFromTag(BasementWalls, TAG_TO_MATCH)
                ' Slabs use type 35 even though it is written after 42; order does not matter here
                ' because each value appears in only one Case.
                Case 35
                    Return Slab3D.ReturnFromTag(Slabs3D, TAG_TO_MATCH)
                Case Else
                    Return Nothing
            End Select

        End Function

        ''' <summary>
        ''' Rebuilds P3.WallSections with the same upper bound as this project's array, so uB+1
        ''' entries. Each entry is a new Wall whose Diaphragm array is sized to one slot before
        ''' CopyWallSection fills it from the matching source section, with all three flags set.
        ''' </summary>
        Public Sub CopyWallSectionsToProject3D(ByRef P3 As Project3D_Deep)
            Dim uB As Integer = WallSections.GetUpperBound(0)

            ReDim P3.WallSections(uB)
            For i As Integer = 0 To uB
                P3.WallSections(i) = New Wall
                ReDim P3.WallSections(i).Diaphragm(0)
                CopyWallSection(WallSections(i), P3.WallSections(i), True, True, True)

            Next i

        End Sub
        ''' <summary>
        ''' Replaces P3's design sections wholesale: the old array is erased, a new one of equal
        ''' size is allocated, and each entry is a clone made with this project passed to Clone.
        ''' </summary>
        Public Sub CopyDesignSectionsToProject3d(ByRef P3 As Project3D_Deep)
            Dim uB As Integer = DesignSections.GetUpperBound(0)


            Erase P3.DesignSections
            ReDim P3.DesignSections(uB)
            For i As Integer = 0 To uB
                P3.DesignSections(i) = DesignSections(i).Clone(Me)
            Next
        End Sub
        ''' <summary>
        ''' Copies only the design sections listed in ItemList when both projects already hold the
        ''' same number of sections, and otherwise falls back to the full copy. Example: both arrays
        ''' have upper bound 4 and ItemList is {1, 3}, so only entries 1 and 3 are recloned. If P3
        ''' has no sections, uB2 stays -1 and the full copy runs whenever this project has at least
        ''' one.
        ''' </summary>
        Public Sub CopyDesignSectionsToProject3d_IfNumbersMatch(ByRef P3 As Project3D_Deep, ByRef ItemList As List(Of Integer))
            Dim uB As Integer = DesignSections.GetUpperBound(0)
            Dim uB2 As Integer = -1
            Dim uB3 As Integer = ItemList.Count - 1
            If P3.DesignSections IsNot Nothing Then
                uB2 = P3.DesignSections.GetUpperBound(0)
            End If
            ' An empty ItemList also forces a full copy. Each listed index must lie between 0 and
            ' uB, because it indexes both arrays directly.
            If uB2 <> uB Or uB3 < 0 Then
                Call CopyDesignSectionsToProject3d(P3)
            Else
                For Each item In ItemList
                    P3.DesignSections(item) = DesignSections(item).Clone(Me)
                Next
            End If

        End Sub
        Public Sub CopyStrutSectionsToProject3D(ByRef P3 As Project3D_Deep)
            ' Recopy all Strut sections/pairs (to P3)
            Erase P3.Struts
            ' The target array is sized to match this project's struts.
            Dim uB As Integer = Struts.GetUpperBound(0)
            ReDim P3.Struts(uB)
            For i As Integer = 0 To uB
                P3.Struts(i) = New Strut
                ' The New Strut assigned just above is replaced here by whatever CopyStrut returns
                ' for the source entry.
                P3.Struts(i) = CopyStrut(Struts(i))
            Next i
        End Sub
        ''' <summary>
        ''' Returns its argument unchanged; the caller stores that result in the target array.
        ''' </summary>
        Public Function CopyStrut(ByRef s1 As Strut) As Strut

            Return s1

        End Function
        ''' <summary>
        ''' Places vertical 3D anchors on a rectangular grid under slab iSLB. Nothing is created
        ''' when either spacing is zero or negative, or when the slab has no draw perimeter.
        ''' </summary>
        Public Sub AddAnchors3DtoSlab(ByRef iSLB As Integer, ByRef Sx As Double, ByRef Sy As Double, ByRef Lfree As Double, ByRef Lfix As Double, ByRef TB_Indx As Integer, ByRef MyN As Integer, ByRef MyPrestress As Double)
            If Sx <= 0 Or Sy <= 0 Then Exit Sub
            With Slabs3D(iSLB)
                Dim p3 As Perimeter3D = .ReturnDrawPerimeter(Me)
                If p3 Is Nothing Then Exit Sub
                Dim SlabElev As Double = .GetCenterElevation(Surfaces3D, Me)
                ' The outline offset is minus half the smaller spacing: Sx 4 and Sy 3 give -1.5.
                ' The grid bounds come from this outline, while the inside test below uses a
                ' second outline offset by half as much (-0.75 here).
                Dim xOff As Double = -Math.Min(Sx * 0.5, Sy * 0.5)
                Dim P3xC() As Double, P3YC() As Double
                p3.GetPerimeterPlanCoordinates(xOff, P3xC, P3YC, NODES, NODES_VAR)
                ' Coordinates are reversed when the perimeter is counterclockwise, so later steps
                ' receive them in clockwise order.
                If p3.IsClockWise(NODES, NODES_VAR) = False Then
                    Array_ReverseOrder(P3xC) : Array_ReverseOrder(P3YC)
                End If
                Dim uB As Integer = P3xC.GetUpperBound(0)
                If P3xC(0) <> P3xC(uB) Or P3YC(0) <> P3YC(uB) Then
                End If
                ' Bounds are rounded to three decimals before they are compared and used as grid
                ' start and end.
                Dim xMin As Double = Math.Round(Array_FindMin(P3xC), 3)
                Dim xMax As Double = Math.Round(Array_FindMax(P3xC), 3)
                Dim yMin As Double = Math.Round(Array_FindMin(P3YC), 3)
                Dim yMax As Double = Math.Round(Array_FindMax(P3YC), 3)
                'redefine the perimeter offset by 0.5x 
                Call p3.GetPerimeterPlanCoordinates(xOff * 0.5, P3xC, P3YC, NODES, NODES_VAR)
                ' A perimeter with zero width or depth in plan yields no grid.
                If xMin = xMax Then Exit Sub

                If yMin = yMax Then Exit Sub

                ' Highest stage number; new anchors get stage slots up to this value.
                Dim myStage As Integer = MaxNumberOfStages()

                '=================LOOP======================
                Dim i As Integer = 0

                Dim x As Double = xMin

                ' With positive spacing only the first half of each condition applies, so x runs
                ' xMin, xMin+Sx, and so on while x <= xMax. For example, xMin 0, xMax 10 and Sx 4
                ' give columns at 0, 4 and 8.
                While (Sx >= 0 AndAlso x <= xMax) OrElse (Sx < 0 AndAlso x >= xMax)

                    ' i and j count every grid column and row, including points that fail the
                    ' inside test, so names such as T2-3 keep their grid position and skipped
                    ' points leave gaps.
                    i += 1
                    Dim j As Integer = 0

                    Dim y As Double = yMin
                    While (Sy >= 0 AndAlso y <= yMax) OrElse (Sy < 0 AndAlso y >= yMax)

                        j += 1
                        ' Only grid points inside the half-offset outline get an anchor.
                        If PointInPolygon(P3xC, P3YC, x, y) Then

                            Dim MyAn As New Anchor3D(True, CounterNextAnchor3D)

                            MyAn.Name = "T" & i & "-" & j
                            ' The anchor's start is tied to the slab by its tag, with connection
                            ' type 5.
                            MyAn.StartConnectionItemTag = .Tag
                            MyAn.ConnectedAtStartType = 5
                            MyAn.TB_Index = TB_Indx
                            MyAn.Lfix = Lfix
                            MyAn.Lfree = Lfree
                            MyAn.angleZ = 90
                            MyAn.X_START.X = x
                            MyAn.X_START.Y = y
                            MyAn.X_START.Z = SlabElev
                            MyAn.X_END.X = x
                            MyAn.X_END.Y = y
                            ' The anchor hangs straight down from the slab centre elevation over
                            ' Lfree plus Lfix: elevation 100 with Lfree 15 and Lfix 10 puts the
                            ' end at 75.
                            MyAn.X_END.Z = SlabElev - Lfree - Lfix
                            ' Stages are reset first so IsActive has slots up to myStage; the
                            ' anchor is then switched on from stage MyN through the last stage.
                            Call MyAn.ResetStages(myStage)
                            For I2 As Integer = MyN To myStage
                                MyAn.IsActive(I2) = True
                            Next

                            ' A zero or negative prestress leaves the prestress settings as the
                            ' constructor set them.
                            If MyPrestress > 0 Then
                                MyAn.IsPrestressed = True
                                MyAn.Prestress = MyPrestress
                            End If
                            Anchors3D.Add(MyAn)
                        End If
                        y += Sy
                    End While
                    x += Sx
                End While
            End With

        End Sub
        ''' <summary>
        ''' Uses the same grid and outline logic as AddAnchors3DtoSlab, but each inside point
        ''' becomes a pile support element collected into one new SupportElementGroup. That group is
        ''' checked against the other slabs its piles pass through before it is added to
        ''' SupportElementGroups.
        ''' </summary>
        Public Sub AddPileGroup3DtoSlab(ByRef iSLB As Integer, ByRef Sx As Double, ByRef Sy As Double,
                                        ByRef Lfree As Double, ByRef Lfix As Double, ByRef PileSec_Indx As Integer,
                                        ByRef MyN As Integer, ByRef MYPILETYPE As Integer)

            If Sx <= 0 Or Sy <= 0 Then Exit Sub
            With Slabs3D(iSLB)
                Dim p3 As Perimeter3D = .ReturnDrawPerimeter(Me)
                If p3 Is Nothing Then Exit Sub
                Dim SlabElev As Double = .GetCenterElevation(Surfaces3D, Me)
                Dim xOff As Double = -Math.Min(Sx * 0.5, Sy * 0.5)
                Dim P3xC() As Double, P3YC() As Double
                p3.GetPerimeterPlanCoordinates(xOff, P3xC, P3YC, NODES, NODES_VAR)
                If p3.IsClockWise(NODES, NODES_VAR) = False Then
                    Array_ReverseOrder(P3xC) : Array_ReverseOrder(P3YC)
                End If
                Dim uB As Integer = P3xC.GetUpperBound(0)
                Dim xMin As Double = Math.Round(Array_FindMin(P3xC), 3)
                Dim xMax As Double = Math.Round(Array_FindMax(P3xC), 3)
                Dim yMin As Double = Math.Round(Array_FindMin(P3YC), 3)
                Dim yMax As Double = Math.Round(Array_FindMax(P3YC), 3)
                'redefine the perimeter offset by 0.5x 
                Call p3.GetPerimeterPlanCoordinates(xOff * 0.5, P3xC, P3YC, NODES, NODES_VAR)
                If xMin = xMax Then Exit Sub

                If yMin = yMax Then Exit Sub

                Dim myStage As Integer = MaxNumberOfStages()

                '=================LOOP======================
                Dim i As Integer = 0
                Dim pileGroup As New SupportElementGroup(True)
                pileGroup.Name = "Pile group for slab " & .Name
                Dim x As Double = xMin


                While (Sx >= 0 AndAlso x <= xMax) OrElse (Sx < 0 AndAlso x >= xMax)

                    i += 1
                    Dim j As Integer = 0

                    Dim y As Double = yMin
                    While (Sy >= 0 AndAlso y <= yMax) OrElse (Sy < 0 AndAlso y >= yMax)

                        j += 1
                        If PointInPolygon(P3xC, P3YC, x, y) Then

                            Dim nextPileSE As New SupportElement
                            ' Each pile takes a fresh tag from GetNextSupportElement3DTag. Its
                            ' name carries the grid indices and the plan point rounded to three
                            ' decimals.
                            nextPileSE.Tag = GetNextSupportElement3DTag()

                            nextPileSE.Name = "Pile" & i & "-" & j & "(" & Math.Round(x, 3) & "," & Math.Round(y, 3) & ")"
                            nextPileSE.Type = 4
                            nextPileSE.ConnectStartItemTag = .Tag
                            nextPileSE.ConnectionTypeStart = 120
                            nextPileSE.Lfix = Lfix
                            nextPileSE.Lfree = Lfree

                            nextPileSE.StartNode.X = x
                            nextPileSE.StartNode.Y = y
                            nextPileSE.StartNode.Z = SlabElev
                            nextPileSE.EndNode.X = x
                            nextPileSE.EndNode.Y = y
                            nextPileSE.EndNode.Z = SlabElev - Lfree - Lfix
                            nextPileSE.Angle = 90

                            nextPileSE.MyPile = New FootingPile()
                            nextPileSE.MyPile.MyPile.MyPile.Name = nextPileSE.Name
                            nextPileSE.MyPile.MyPile.MyPile.Type = 1
                            nextPileSE.MyPile.MyPile.MyPile.isHelical = False
                            nextPileSE.MyPile.MyPile.MyPile.Angle = nextPileSE.Angle
                            nextPileSE.MyPile.MyPile.MyPile.X = nextPileSE.x1()
                            nextPileSE.MyPile.MyPile.MyPile.Y = nextPileSE.y1()
                            nextPileSE.MyPile.MyPile.MyPile.Z = nextPileSE.z1()
                            nextPileSE.MyPile.MyPile.MyPile.Angle = nextPileSE.Angle
                            nextPileSE.Type = 4
                            nextPileSE.LOff1 = 0
                            ' LF is the x–z distance between the end points given by x1, x2, z1
                            ' and z2. It sets the length of the single Lsection and the pile's
                            ' total length below.
                            Dim LF As Double = Math.Sqrt((nextPileSE.x2() - nextPileSE.x1()) ^ 2 + (nextPileSE.z2() - nextPileSE.z1()) ^ 2)
                            Dim lS As Lsection
                            lS = New Lsection(LF, 0)

                            nextPileSE.MyPile.MyPile.MyPile.Lfree = Lfree
                            ' The pile's fixed length is whatever remains of LF after its free
                            ' length. The element then reads both lengths back from the pile, so
                            ' the two objects agree.
                            nextPileSE.MyPile.MyPile.MyPile.Lfix = LF - nextPileSE.MyPile.MyPile.Lfree()

                            nextPileSE.Lfree = nextPileSE.MyPile.MyPile.Lfree()
                            nextPileSE.Lfix = nextPileSE.MyPile.MyPile.Lfix()
                            nextPileSE.MyPile.MyPile.MyPile.Li.Add(lS)

                            ' The detailed section is rebuilt only after the length section has
                            ' been added.
                            nextPileSE.MyPile.ResetDetailedSection(Me)

                            ' Order matters here: stage arrays are sized first, pile activity is
                            ' reset, stages MyN to myStage are activated, and then the support is
                            ' set up from the finished element.
                            Call nextPileSE.SetStages(myStage)
                            Call nextPileSE.ResetPileActiveStages()

                            Call nextPileSE.SetActive(MyN, myStage, True)
                            Call nextPileSE.SetSupport()
                            pileGroup.Items.Add(nextPileSE)
                        End If
                        y += Sy
                    End While
                    x += Sx
                End While
                ' Draw limits are computed once all piles are in the group.
                Call pileGroup.SetDrawLimits()

                ' For every other slab, a pile is linked to it when the pile's plan position is
                ' inside that slab's perimeter and the slab elevation lies between the pile top
                ' (inclusive) and the pile tip (exclusive). Example: a pile with top 100 and
                ' length 25 links a slab at 90 but not one at 75.
                If Slabs3D.Count > 0 Then
                    For jTG As Integer = 0 To Slabs3D.Count - 1
                        If jTG <> iSLB Then
                            Dim P3x As Perimeter3D = Slabs3D(jTG).ReturnDrawPerimeter(Me)
                            Dim SlabElev2 As Double = Slabs3D(jTG).GetCenterElevation(Surfaces3D, Me)
                            Dim TempConn2 As New ElementConnector
                            TempConn2.ConnectionItemTag = Slabs3D(jTG).Tag
                            TempConn2.ConnectedItemType = ITEM_3D_SLABS
                            TempConn2.TYPE = 0
                            For Each myPile As SupportElement In pileGroup.Items
                                ' A slab without a draw perimeter links no piles.
                                If P3x IsNot Nothing AndAlso P3x.PointIsWithinPerimeter(NODES, NODES_VAR, myPile.MyPile.MyPile.X(), myPile.MyPile.MyPile.Y()) Then
                                    If SlabElev2 <= myPile.MyPile.MyPile.MyPile.Z And SlabElev2 > myPile.MyPile.MyPile.MyPile.Z - myPile.MyPile.MyPile.MyPile.GetLength() Then
                                        ' Each pile gets its own clone of the connector instead of
                                        ' sharing TempConn2.
                                        myPile.MyConnections.Add(TempConn2.Clone())
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If

                SupportElementGroups.Add(pileGroup)
            End With
        End Sub
        ''' <summary>
        ''' Fills the plan outline of slab iSLB with a grid of vertical columns running from slab
        ''' iSLTOP down to slab iSLB. Only the top elevation comes from iSLTOP; the outline, the
        ''' grid and the group's name all come from iSLB.
        ''' </summary>
        Public Sub AddColumnGroup3DtoSlabs(ByRef iSLB As Integer, ByRef iSLTOP As Integer, ByRef Sx As Double, ByRef Sy As Double,
                                        ByRef Lfree As Double, ByRef SEC_Indx As Integer,
                                        ByRef MyN As Integer)

            If Sx <= 0 Or Sy <= 0 Then Exit Sub
            With Slabs3D(iSLB)
                Dim p3 As Perimeter3D = .ReturnDrawPerimeter(Me)
                If p3 Is Nothing Then Exit Sub
                Dim SlabElev As Double = .GetCenterElevation(Surfaces3D, Me)
                Dim SlabElev2 As Double = Slabs3D(iSLTOP).GetCenterElevation(Surfaces3D, Me)
                Dim xOff As Double = -Math.Min(Sx * 0.5, Sy * 0.5)
                Dim P3xC() As Double, P3YC() As Double
                p3.GetPerimeterPlanCoordinates(xOff, P3xC, P3YC, NODES, NODES_VAR)
                If p3.IsClockWise(NODES, NODES_VAR) = False Then
                    Array_ReverseOrder(P3xC) : Array_ReverseOrder(P3YC)
                End If
                Dim uB As Integer = P3xC.GetUpperBound(0)
                Dim xMin As Double = Math.Round(Array_FindMin(P3xC), 3)
                Dim xMax As Double = Math.Round(Array_FindMax(P3xC), 3)
                Dim yMin As Double = Math.Round(Array_FindMin(P3YC), 3)
                Dim yMax As Double = Math.Round(Array_FindMax(P3YC), 3)
                'redefine the perimeter offset by 0.5x 
                Call p3.GetPerimeterPlanCoordinates(xOff * 0.5, P3xC, P3YC, NODES, NODES_VAR)
                If xMin = xMax Then Exit Sub

                If yMin = yMax Then Exit Sub

                Dim myStage As Integer = MaxNumberOfStages()

                '=================LOOP======================
                Dim i As Integer = 0
                Dim ColumnGroup As New SupportElementGroup(True)
                ColumnGroup.Name = "Pile group for slab " & .Name
                Dim x As Double = xMin

                While (Sx >= 0 AndAlso x <= xMax) OrElse (Sx < 0 AndAlso x >= xMax)

                    i += 1
                    Dim j As Integer = 0

                    Dim y As Double = yMin
                    While (Sy >= 0 AndAlso y <= yMax) OrElse (Sy < 0 AndAlso y >= yMax)

                        j += 1
                        If PointInPolygon(P3xC, P3YC, x, y) Then

                            Dim nextColumnSE As New SupportElement
                            nextColumnSE.Tag = GetNextSupportElement3DTag()

                            nextColumnSE.Name = "Column" & i & "-" & j & "(" & Math.Round(x, 3) & "," & Math.Round(y, 3) & ")"
                            nextColumnSE.Type = 1
                            ' The column's start connects to the top slab and its end to the base
                            ' slab, both with connection type 120.
                            nextColumnSE.ConnectEndItemTag = .Tag
                            nextColumnSE.ConnectionTypeStart = 120
                            nextColumnSE.ConnectStartItemTag = Slabs3D(iSLTOP).Tag
                            nextColumnSE.ConnectionTypeEnd = 120
                            nextColumnSE.Lfix = 0
                            ' The whole column is free length: a base slab at 80 and a top slab at
                            ' 92 give Lfree 12 and Lfix 0.
                            nextColumnSE.Lfree = SlabElev2 - SlabElev
                            nextColumnSE.StartNode.X = x
                            nextColumnSE.StartNode.Y = y
                            nextColumnSE.StartNode.Z = SlabElev2
                            nextColumnSE.EndNode.X = x
                            nextColumnSE.EndNode.Y = y
                            nextColumnSE.EndNode.Z = SlabElev
                            nextColumnSE.Angle = 90

                            nextColumnSE.Type = 1
                            nextColumnSE.LOff1 = 0

                            Dim LF As Double = Math.Sqrt((nextColumnSE.x2() - nextColumnSE.x1()) ^ 2 + (nextColumnSE.z2() - nextColumnSE.z1()) ^ 2)


                            nextColumnSE.MySupport.Type = 1

                            ' Stage arrays are sized before activity is set for stages MyN through
                            ' myStage.
                            Call nextColumnSE.SetStages(myStage)
                            Call nextColumnSE.SetActive(MyN, myStage, True)
                            Call nextColumnSE.SetSupport()
                            ' x and Z are assigned after SetSupport, so these are the values left
                            ' on MySupport.
                            nextColumnSE.MySupport.x = x
                            nextColumnSE.MySupport.Z = SlabElev2
                            ColumnGroup.Items.Add(nextColumnSE)
                        End If
                        y += Sy
                    End While
                    x += Sx
                End While
                Call ColumnGroup.SetDrawLimits()
                SupportElementGroups.Add(ColumnGroup)
            End With
        End Sub
        Public Sub SetAnchor3DFreeToRock(ByRef L As List(Of Anchor3D))
            'this sub extends anchor3D to rock if possible, else keeps its regular length
            Dim B As Boring = Borings(DesignSections(0).BoringIndex)
            Dim B2 As Boring
            B2 = B.Clone(False, False)
            ' When systematic3d exists, the boring comes from the 3D stratigraphy instead of
            ' design section 0; in both cases only a clone is read below.
            If systematic3d IsNot Nothing Then
                B = Borings(SoilStratigraphy3DFEM.BoringIndex)
                B2 = B.Clone(False, False)
            End If
            Dim iMyRock As Integer = -1
            Dim RockELEV As Double = 0
            ' Scans from layer 1, skipping layer 0, and stops at the first layer whose soil has
            ' type 5. That layer's EL becomes the elevation the anchors are extended to.
            For i = 1 To B2.MyLayers.Count - 1
                If Soils(B2.MyLayers(i).LayerIndx).SoilType = 5 Then
                    iMyRock = i
                    RockELEV = B2.MyLayers(i).EL
                    Exit For
                End If
            Next
            ' Without such a layer, the anchors in L are left unchanged.
            If iMyRock < 0 Then Exit Sub

            For Each ANC As Anchor3D In L
                ' Each anchor is extended in place through its own ExtendFreeLengthToElevation.
                ANC.ExtendFreeLengthToElevation(RockELEV, Me)
            Next

        End Sub
        ''' <summary>
        ''' Runs the per-segment removal over every segment of every wall perimeter with the same
        ''' list L, so anchors removed for one segment are no longer checked against later segments.
        ''' </summary>
        Public Sub DeleteAnchors3DaboveWallTop(MinOffset As Double, ByRef L As List(Of Anchor3D))
            For Each WP As WallPerimeter In WallPerimeters
                For Each Ws As WallSegment In WP.SEGS
                    Call DeleteAnchorsAboveWallSegmentTop(Ws, MinOffset, L)
                Next
            Next
        End Sub
        Public Sub DeleteAnchorsAboveWallSegmentTop(ByRef w As WallSegment, MinOffset As Double, ByRef L As List(Of Anchor3D))
            ' The early exit looks at L, so an empty L skips the lookups.
            If L.Count = 0 Then Exit Sub
            ' The segment's top profile is built either from its two end vertices, when its Dx
            ' settings use a single section, or from the top positions of its wall items. A
            ' segment without Dx settings takes the second path.
            Dim DXx As WallSegmentDx = w.GetSegmentDx(Me)
            Dim useSingleSection As Boolean = False
            If DXx IsNot Nothing Then useSingleSection = DXx.useSingleSection
            Dim Vs As List(Of NODE) = New List(Of NODE)
            If useSingleSection = True Then
                Dim Vs1 As NODE = w.GetStartVertexDX(NODES, NODES_VAR, True, Me)
                Dim Vs2 As NODE = w.GetEndVertexDX(NODES, NODES_VAR, True)

                Call Vs.Add(Vs1)
                Call Vs.Add(Vs2)
            Else
                Vs = w.GetWallItemPositionTop(Me, True, False)
            End If

            Dim c As Integer = Vs.Count - 1
            Dim distances(c) As Double
            Dim vVALUEs(c) As Double

            ' Stores the profile as pairs of plan distance from the first vertex and top
            ' elevation, the form Find_VALatX interpolates on. For example, vertices at 0 m and 10
            ' m along the wall could have tops of 100 and 98.
            For i = 0 To c
                distances(i) = Node_DistancePlan(Vs(0), Vs(i))
                vVALUEs(i) = Vs(i).Z
            Next

            ' Walks the list backwards so RemoveAt does not shift entries that have not been
            ' visited yet.
            For i As Integer = L.Count - 1 To 0 Step -1
                Select Case L(i).ConnectedAtStartType
                    ' Anchors on a waler use their Xoff1 as the station along the profile and the
                    ' waler's Z as the head elevation. With a profile top of 100 and MinOffset
                    ' 0.5, a waler at 99.6 is removed and one at 99.4 is kept.
                    Case 1
                        Dim wY As WaleSegment = WaleSegment.ReturnFromTag(WaleSegments, L(i).StartWalerTag)
                        If wY IsNot Nothing Then
                            Dim Xoff As Double = L(i).Xoff1
                            Dim VAL As Double
                            ' When Find_VALatX cannot return a value, the anchor is kept.
                            If Find_VALatX(distances, vVALUEs, Xoff, VAL, 0) Then
                                If wY.Z >= VAL - MinOffset Then
                                    L.RemoveAt(i)
                                End If
                            End If
                        End If
                    ' Anchors on a bracing line count only when that line belongs to this segment.
                    ' The station is the plan distance from the first profile vertex to the
                    ' anchor's start node, and that node's Z is compared using the same MinOffset
                    ' rule. Anchors with other connection types are never removed.
                    Case 3

                        Dim br As BracingLine3D = BracingLine3D.ReturnFromTag(w.BracingLines, L(i).ConnectBracingLineTagStart)
                        If br IsNot Nothing Then

                            Dim vs3 As List(Of NODE) = L(i).GetStartEndNodes(DesignSections, NODES, 0, WaleSegments, WallPerimeters, False, Me)
                            If vs3 IsNot Nothing Then
                                If vs3.Count > 0 Then
                                    Dim VAL As Double
                                    Dim Xoff As Double = Node_DistancePlan(Vs(0), vs3(0))
                                    If Find_VALatX(distances, vVALUEs, Xoff, VAL, 0) Then
                                        If vs3(0).Z >= VAL - MinOffset Then
                                            L.RemoveAt(i)
                                        End If
                                    End If
                                End If
                            End If
                        End If

                End Select
            Next

        End Sub
        ''' <summary>
        ''' Returns the ground elevation at plan point (x, y) for stage MyN, or 0 when there are no
        ''' surfaces. It starts from the first surface, and each later surface that is active at
        ''' that stage and contains the point overrides it, so the last matching surface in list
        ''' order wins. It is declared without a return type, so the value is returned as Object.
        ''' </summary>
        Public Function GetElevationAtPoint(ByRef MyN As Integer, ByRef x As Double, ByRef y As Double)
            Dim Elev As Double = 0
            If Surfaces3D.Count = 0 Then Return Elev
            ' Surface 0 is used without any activity or perimeter check.
            Elev = Surfaces3D(0).GetElevationAtXY(x, y, MyN)
            If Surfaces3D.Count > 1 Then
                For iSU As Integer = 1 To Surfaces3D.Count - 1
                    ' The stage index is clamped to the surface's IsActive bounds: stage 7 on a
                    ' surface with upper bound 5 reads IsActive(5).
                    Dim myIndx As Integer = Math.Min(MyN, Surfaces3D(iSU).IsActive.GetUpperBound(0))
                    If Surfaces3D(iSU).IsActive(myIndx) Then
                        If Surfaces3D(iSU).IsWithinPerimeter(Me, x, y) Then
                            Elev = Surfaces3D(iSU).GetElevationAtXY(x, y, MyN)
                        End If
                    End If
                Next
            End If
            Return Elev
        End Function
    End Class
End Module
End Namespace
