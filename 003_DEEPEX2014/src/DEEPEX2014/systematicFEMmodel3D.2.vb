' Builds the 3D finite-element model's collections from the project data: water base and
' excavation surfaces for a stage, soil layers from one boring or from the multi-boring
' stratigraphy, soil zones, area, line and point soil loads, and excavation walls with their
' slab-to-slab connections. Arrays indexed by stage, sized nST+1, carry each item's activity and
' load values through the construction stages. calculateMaxLoadScale only counts loads, walls and
' slabs already in their lists when it runs. ImportExcavationWalls first adds the wall slabs and
' then builds connections, which find those slabs again by tag through getComponent.
' UseContinuousWallModelForWallSegment picks the wall model for each segment, and every caller
' here goes by it.
Imports DEEPEX2014.MOD_SoilZone
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Surfaces3D
Imports DEEPEX2014.MOD_LineLoading
Imports DEEPEX2014.MOD_LoadGroup
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_Walls
Imports DeepExLink

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D

    ''' <summary>
    ''' Takes the first Water3D entry of Type 0 and returns without adding anything if there is none
    ''' or its Zuser is Nothing. The base surface spans the model box in plan and runs from boxZi up
    ''' to the water elevation for the stage.
    ''' </summary>
    Public Sub DefineStageBaseWaterSurface(ByRef stg As Integer, ByRef newsurf As FEsurface3D)
        Dim ULsurface As Surface3D = Nothing
        Dim Sstage As Integer
        For i As Integer = 0 To project.Water3D.Count - 1
            If project.Water3D(i).Type = 0 Then
                ULsurface = project.Water3D(i)
                Exit For
            End If
        Next i
        If ULsurface Is Nothing Then Exit Sub
        If ULsurface.Zuser Is Nothing Then Exit Sub

        ' Clamps the stage to the last Zuser entry, so stg 7 with Zuser indexed 0..4 reads index
        ' 4. IsActive is read with the same index, so it needs at least as many entries as Zuser.
        ' When the entry is inactive at that stage, the elevation at index 0 is used instead.
        Sstage = Math.Min(stg, ULsurface.Zuser.GetUpperBound(0))
        If ULsurface.IsActive(Sstage) Then
            newsurf.addHorizontalBaseSurface(boxXi, boxXf, boxYi, boxYf, boxZi, ULsurface.Zuser(Sstage))
        Else
            newsurf.addHorizontalBaseSurface(boxXi, boxXf, boxYi, boxYf, boxZi, ULsurface.Zuser(0))
        End If

    End Sub

    ''' <summary>
    ''' Each Type 1 or Type 2 water entry that is active at the clamped stage becomes an extruded
    ''' perimeter. Here the clamp uses the bounds of IsActive, so with stg1=5 and IsActive indexed
    ''' 0..2, stage 2 is read.
    ''' </summary>
    Public Sub DefineStageExcavationsBackfillswater(ByRef stg1 As Integer, ByRef newsurf As FEsurface3D)

        Dim excavations As New List(Of FEextrudedPerimeter3D)
        Dim st As Integer
        For i As Integer = 0 To project.Water3D.Count - 1
            If project.Water3D(i).Type = 1 Or project.Water3D(i).Type = 2 Then
                st = Math.Min(stg1, project.Water3D(i).IsActive.GetUpperBound(0))
                If project.Water3D(i).IsActive(st) Then
                    Dim newexc As New FEextrudedPerimeter3D
                    newexc.addExcavationDKclass(project, project.Water3D(i), newsurf, st)
                    excavations.Add(newexc)
                End If
            End If
        Next i

        ' The perimeters are added only after all of them are built, so each one is built against
        ' newsurf while it holds none of the excavations from the loop above.
        For i As Integer = 0 To excavations.Count - 1
            newsurf.addExcSurface(excavations(i))
        Next i


    End Sub

    ''' <summary>
    ''' Boring layers are 1-based. Each box spans the model plan, from the top of layer i down to
    ''' the top of the next layer. Example with three layers at EL 10, 6 and 2: layer 1 runs from
    ''' calculateTop() to 6, layer 2 from 6 to 2, and layer 3 from 2 down to boxZi. EL(1) itself is
    ''' never used as a top.
    ''' </summary>
    Public Sub InputHorizontalLayers(ByRef myboring As MOD_BoringClass.Boring)
        'This will create box layers from the boring layers for the 3D FE model
        Dim LayerBox As FEboxvolume3D
        Dim cota As Double
        For i As Integer = 1 To myboring.Nlayers()
            If i = 1 Then
                cota = calculateTop()
            Else
                cota = myboring.EL(i)
            End If
            If i = myboring.Nlayers Then
                LayerBox = New FEboxvolume3D(boxXi, boxYi, boxZi, boxXf, boxYf, cota)
            Else
                LayerBox = New FEboxvolume3D(boxXi, boxYi, myboring.EL(i + 1), boxXf, boxYf, cota)
            End If

            ' Converts the 1-based layer index to a 0-based material id, so LayerIndx 1 gives
            ' matid 0.
            LayerBox.matid = myboring.MyLayers(i).LayerIndx - 1
            LayerBox.Ko = myboring.MyLayers(i).Ko

            soilLayers.Add(LayerBox)
        Next

    End Sub

    ''' <summary>
    ''' Appends the stratigraphy volumes as they are, as an alternative source for soilLayers to
    ''' InputHorizontalLayers.
    ''' </summary>
    Public Sub InputMultiBoringLayers()
        For Each stratigraphy As FEvolume3D In project.SoilStratigraphy3DFEM.GEOmodel.Volumes
            soilLayers.Add(stratigraphy)
        Next

    End Sub

    ''' <summary>
    ''' Zones with no points, or fewer than three, are skipped. Each index where the zone's IsActive
    ''' is true gives one volume, built only if some stage returns a soil index of 0 or more. Only
    ''' the volume from the last qualifying index reaches soilzones. IsActiveAtStage and SoilIndex
    ''' keep an entry for every qualifying index.
    ''' </summary>
    Public Sub ImportSoilZones3D(ByRef L As List(Of SoilZone3D), ByRef nST As Integer)
        'first enter soil zone
        For Each sZ As SoilZone3D In L
            If sZ.PT IsNot Nothing Then
                If sZ.PT.Count > 2 Then 'must be a volume 3 edges
                    Dim newvolume As FEgenericExtrudedVolume3D = Nothing
                    ' Both arrays hold nST+1 entries, for stages 0 through nST.
                    Dim IsActiveAtStage(nST) As Boolean
                    Dim SoilIndex(nST) As Integer ' For each stage
                    For style As Integer = 0 To sZ.IsActive.Count - 1
                        If sZ.IsActive(style) Then


                            Dim SoilIDtempArr(nST) As Integer ' For each stage
                            Dim SoilZvalueArr(nST) As Double ' For each stage
                            Dim activeStateArr(nST) As Boolean
                            Dim hasSoilPropervalue As Boolean = False
                            ' Collects the zone's active state for every stage. A negative soil
                            ' index means no soil is assigned, so one non-negative result is
                            ' enough to build the volume.
                            For st As Integer = 0 To nST
                                activeStateArr(st) = sZ.GetActiveState(st)
                                SoilIDtempArr(st) = sZ.GetSoilIndexAtStage(style, SoilZvalueArr(style))
                                If Not SoilIDtempArr(st) < 0 Then
                                    hasSoilPropervalue = True
                                End If
                            Next
                            Dim defaultZ As Double = 1.0
                            ' This index becomes both the volume's matid and its entry in
                            ' SoilIndex.
                            Dim soilNoToAssign As Integer = sZ.GetSoilIndexAtStage(style, defaultZ)
                            If hasSoilPropervalue Then

                                '***Generate soilzone FEM MODEL
                                Dim exportCoordinates(), arrowdirvec(), zValues(), scaling(), vectoroftheitems(), tempnewZ() As Double
                                'create the perimeter
                                sZ.SetExportCoordinates(exportCoordinates, arrowdirvec, tempnewZ, scaling, vectoroftheitems, zValues)
                                ' activeStateArr carries the zone's own stage states into the
                                ' extruded volume.
                                newvolume = New FEgenericExtrudedVolume3D(sZ.TAG, exportCoordinates, arrowdirvec, tempnewZ, scaling, vectoroftheitems, zValues, activeStateArr, True)
                                newvolume.matid = soilNoToAssign
                                IsActiveAtStage(style) = True
                                SoilIndex(style) = soilNoToAssign
                            End If


                        End If
                    Next
                    ' A zone with no qualifying index leaves newvolume as Nothing and adds nothing
                    ' to soilzones.
                    If Not IsNothing(newvolume) Then
                        soilzones.Add(New FEsoilzoneVolume3D(newvolume.tag, newvolume, IsActiveAtStage, SoilIndex))
                    End If

                End If

            End If
        Next
    End Sub


    ''' <summary>
    ''' Each source is skipped when its collection is Nothing. Area surcharges become plane loads
    ''' named "Pload" plus the list count at that moment (Pload0, Pload1, ...). Every corner takes
    ''' the surcharge's elevation Z(0), so the load plane is horizontal.
    ''' </summary>
    Public Sub Import3DsoilLoad(ByRef nST As Integer)
        If Not IsNothing(project.UniformAreaSurcharges) Then
            For i As Integer = 0 To project.UniformAreaSurcharges.Count - 1
                Dim newperimeter As New List(Of FEnode3D)
                For j As Integer = 0 To project.UniformAreaSurcharges(i).X.Count - 1
                    newperimeter.Add(New FEnode3D(0, project.UniformAreaSurcharges(i).X(j), project.UniformAreaSurcharges(i).Y(j), project.UniformAreaSurcharges(i).Z(0), 0))
                Next
                ' New Double(n) {} makes n+1 zeros, so the zero x and y load arrays match the
                ' length of qZ. An upper bound of 4 gives five zeros.
                Dim namesupdated As Integer = project.UniformAreaSurcharges(i).qZ.GetUpperBound(0)
                planeLoadsSoil.Add(New FEplaneloadSoil3D("Pload" & planeLoadsSoil.Count, newperimeter, New Double(namesupdated) {}, New Double(namesupdated) {}, project.UniformAreaSurcharges(i).qZ, project.UniformAreaSurcharges(i).IsActive, 10.0, nST)) 'convert to FEplaneLoadSoil
            Next
        End If
        If Not IsNothing(project.LinearLoads3D) Then
            For Each q As LinearLoad In project.LinearLoads3D
                Import3DLinearsoilLoad(nST, q)
            Next
        End If
        If Not IsNothing(project.PointLoadGroups) Then
            For Each Lp As LoadGroup In project.PointLoadGroups
                Import3DpointsoilLoad(nST, Lp)
            Next
        End If
        ' Runs last, so the scale includes the loads imported just above.
        calculateMaxLoadScale()

    End Sub

    ''' <summary>
    ''' ForceType 1 loads x, 2 loads y and 0 loads z. Other types add no load, even though type 4
    ''' sets the sign. For types 0 and 4 the sign is flipped, so q1 = 20 with type 0 becomes a z
    ''' load of -20. The same zero-filled emptyload array is passed for every unused component.
    ''' </summary>
    Public Sub Import3DLinearsoilLoad(ByRef nST As Integer, ByRef q As LinearLoad)

        Dim temploadx(nST) As Double
        Dim emptyload(nST) As Double
        Dim forces_DKupFlipper As Double = 1.0
        If q.ForceType = 0 Or q.ForceType = 4 Then
            forces_DKupFlipper = -1.0
        End If
        For i As Integer = 0 To Nstages
            temploadx(i) = forces_DKupFlipper * q.Load(i).q1
        Next i

        ' Copies the load's active flags for stages 0 through nST, leaving all other entries
        ' False.
        Dim activeStateb(nST) As Boolean
        For st As Integer = 0 To nST
            If q.IsActive(st) Then activeStateb(st) = True
        Next
        If q.ForceType = 1 Then
            LinearLoadsSoil.Add(New FElinearloadSoil3D(q.x1, q.y1, q.z1, q.x2, q.y2, q.z2, temploadx, emptyload, emptyload, activeStateb, 100.0))
        ElseIf q.ForceType = 2 Then
            LinearLoadsSoil.Add(New FElinearloadSoil3D(q.x1, q.y1, q.z1, q.x2, q.y2, q.z2, emptyload, temploadx, emptyload, activeStateb, 100.0))
        ElseIf q.ForceType = 0 Then
            LinearLoadsSoil.Add(New FElinearloadSoil3D(q.x1, q.y1, q.z1, q.x2, q.y2, q.z2, emptyload, emptyload, temploadx, activeStateb, 100.0))
        End If

    End Sub

    ''' <summary>
    ''' Totals are computed from the first design section. For each stage, the x and y values are
    ''' whichever of max and min has the larger magnitude, and ties go to min: Xmax = 3 with Xmin =
    ''' -5 gives -5. The z value is always the negated compression total, so Zcomp = 12 becomes -12.
    ''' </summary>
    Public Sub Import3DpointsoilLoad(ByRef nST As Integer, ByRef p As LoadGroup)
        Dim temploadx(nST) As Double
        Dim temploady(nST) As Double
        Dim temploadz(nST) As Double
        p.CalculateAllLoadsAllStages(Project3D.DesignSections(0), nST)
        For cStage As Integer = 0 To nST
            If Math.Abs(p.TotalLoadXmax(cStage)) > Math.Abs(p.TotalLoadXmin(cStage)) Then
                temploadx(cStage) = p.TotalLoadXmax(cStage)
            Else
                temploadx(cStage) = p.TotalLoadXmin(cStage)
            End If

            If Math.Abs(p.TotalLoadYmax(cStage)) > Math.Abs(p.TotalLoadYmin(cStage)) Then
                temploady(cStage) = p.TotalLoadYmax(cStage)
            Else
                temploady(cStage) = p.TotalLoadYmin(cStage)
            End If
            If Math.Abs(p.TotalLoadZcomp(cStage)) > Math.Abs(p.TotalLoadZcomp(cStage)) Then
                temploadz(cStage) = -p.TotalLoadZcomp(cStage)
            Else
                temploadz(cStage) = -p.TotalLoadZcomp(cStage)
            End If
        Next cStage

        ' A stage counts as active only when at least one component is nonzero. A stage with all
        ' three at zero stays inactive.
        Dim bstateActive(nST) As Boolean
        For st As Integer = 0 To nST
            If temploadx(st) <> 0 Or temploady(st) <> 0 Or temploadz(st) <> 0 Then bstateActive(st) = True
        Next
        pointLoadsSoil.Add(New FEpointloadSoil3D(p.X, p.Y, p.Z, temploadx, temploady, temploadz, bstateActive))


    End Sub

    ''' <summary>
    ''' maxload starts at -1e9, so the first real maximum replaces it.
    ''' </summary>
    Public Sub calculateMaxLoadScale()
        Dim maxload As Double = -1.0E+9
        For i As Integer = 0 To planeLoadsSoil.Count - 1
            maxload = Math.Max(maxload, planeLoadsSoil(i).getMaxLoad)
        Next i
        For i As Integer = 0 To LinearLoadsSoil.Count - 1
            maxload = Math.Max(maxload, LinearLoadsSoil(i).getMaxLoad)
        Next i
        For i As Integer = 0 To pointLoadsSoil.Count - 1
            maxload = Math.Max(maxload, pointLoadsSoil(i).getMaxLoad)
        Next i
        For i As Integer = 0 To soilSurfaceLoadsWater.Count - 1
            maxload = Math.Max(maxload, soilSurfaceLoadsWater(i).getMaxLoad)
        Next i
        For i As Integer = 0 To walls.Count - 1
            maxload = Math.Max(maxload, walls(i).GetMaxLoad)
        Next i
        For i As Integer = 0 To slabs.Count - 1
            maxload = Math.Max(maxload, slabs(i).GetMaxLoad)
        Next i
        ' The drawing length is the longer side of the box in plan, divided by 40, with 0.5 as the
        ' smallest value. A 100 by 60 box gives 2.5, so a maxload of 50 gives LoadScale 0.05 and
        ' ArrowTh 0.625. A 12-long box gives 0.3, which rises to 0.5.
        Dim fem3DLength As Double = Math.Max(Math.Abs(boxXi - boxXf), Math.Abs(boxYi - boxYf))
        Dim visual3DlengthScale As Double = fem3DLength / 40
        LoadScale = Math.Max(0.5, visual3DlengthScale) / maxload
        ArrowTh = Math.Max(0.5, visual3DlengthScale) / 4
    End Sub

    ''' <summary>
    ''' Each segment of each wall perimeter follows UseContinuousWallModelForWallSegment. When it
    ''' returns True, the segment becomes one FEslab3D built from its wall section, with stiffness 3
    ''' × cref_Slab and normal {0,0,1}, and area loads and holes attached. When it returns False,
    ''' the embedded-beam import adds elements instead. Connections are built only after every
    ''' segment of the perimeter exists.
    ''' </summary>
    Public Sub ImportExcavationWalls(ByRef tempUserCode As General_SoilCode, ByRef nodeID As Integer)
        'While the old model assumed that the wall sections were included in the wallsectionsFEM of the project3Ddeep
        'here in the FEM structure, they are parts of the 3D slabs

        'Setup the interface
        For i As Integer = 0 To project.WallPerimeters.Count - 1 'Each excavation
            Dim tempGwall3DeleCodeLst As New List(Of String)
            Dim tempIntgroup As FEperimeter3D
            Dim createInterface As Boolean = False
            calculateRinterfaceOptions(createInterface, project.WallPerimeters(i), tempIntgroup)
            createInterface = False

            Dim WallSegID As Integer = 0 'used if the section is not returned

            For Each Seg As WallSegment In project.WallPerimeters(i).SEGS
                ' setup the properties first!

                'check if the section is returned
                Dim NewSingleMaterial As Boolean = UseContinuousWallModelForWallSegment(Seg, project.WallPerimeters(i))
                ' Holds MaxNumberOfStages+1 flags, filled by UpdateActive_FEM.
                Dim IsActiveAtStage(project.MaxNumberOfStages) As Boolean
                Seg.UpdateActive_FEM(IsActiveAtStage)
                If NewSingleMaterial Then 'new model single material
                    Dim newWallplate As Plate3Dproperties = Plate3DpropertyGenerator.GeneratePlate3DfromWallSection(project.WallSections(Seg.WallSectionIndex), project.GeneralInfo, project, "")
                    Dim perimeter As List(Of FEnode3D) = Seg.Get_Perimeter_FEM(i)
                    Dim v1_v2 As Double() = Seg.Get_v1_v2_FEM()
                    walls.Add(New FEslab3D(Seg.Tag, perimeter, newWallplate.d, newWallplate, 3 * project.FEM3D_modelproperties.cref_Slab, IsActiveAtStage, True, New Double() {0, 0, 1}, v1_v2))
                    ' The surface mesh is renumbered only when the project has at least one
                    ' anchor.
                    If project.Anchors3D.Count > 0 Then
                        walls.Last.renumberSurfaceMeshOrder()
                    End If
                    ' walls(walls.Count - 1) is the slab just added, the same object as walls.Last
                    ' below.
                    ImportAreaLoadsToMainWallSegment(Seg, walls(walls.Count - 1), Nstages, tempUserCode, nodeID)
                    importHolesonWall(Seg, walls.Last)

                    If createInterface Then
                        walls.Last.Use_R_soil_interface("interGroup" & project.WallPerimeters(i).Tag)
                        tempGwall3DeleCodeLst.Add(Seg.Tag)
                    End If
                    ' Segments that use a single section also get their wall-element slabs, which
                    ' the connection step below looks up by tag.
                    If Seg.Items.useSingleSection Then 'crude section that only contain one item!
                        AddWallElement3DtoWallSegmentWalls(Seg, i, Nstages, tempUserCode, nodeID, createInterface, tempGwall3DeleCodeLst, "interGroup" & project.WallPerimeters(i).Tag)
                    End If
                Else 'old model of walls!
                    ' Saves the index of the last wall before the import, so new walls can be
                    ' picked out. Four walls before gives 3; if the import adds two, the end index
                    ' is 5 and j runs over 4 and 5.
                    Dim ElementCountStartWall As Integer = walls.Count - 1
                    Dim EXcavationSurfIndx As Integer = project.FindMatchingExcavationSurfaceIndexForWallPerimeter(project.WallPerimeters(i))
                    ImportExcavationWallSegmentWithEmbeddedBeams(Seg, project.WallPerimeters(i), WallSegID, i, project, Nstages, EXcavationSurfIndx, nodeID)
                    Dim ElementCountEndWall As Integer = walls.Count - 1
                    ''beams and other objects
                    If ElementCountEndWall > ElementCountStartWall Then 'only if we have a added new walls
                        If createInterface Then
                            For j As Integer = ElementCountStartWall + 1 To ElementCountEndWall
                                walls(j).Use_R_soil_interface("interGroup" & project.WallPerimeters(i).Tag)
                                tempGwall3DeleCodeLst.Add(walls(j).tag)
                            Next
                        End If
                    End If
                End If

                ' Counts segments within this perimeter and is passed to the embedded-beam import.
                WallSegID += 1
            Next    'for each wall segment

            'correct all the wall elements  so that it uses the interface 
            If createInterface Then
                interfacegroups.Add(New InterfaceGroupFE3D("interGroup" & project.WallPerimeters(i).Tag, tempIntgroup, tempGwall3DeleCodeLst))
            End If

            ' Called after all segments are imported, so getComponent can resolve every element
            ' tag.
            AddWallAdditionalElementConnections(i)

            'connect the base of the slabs
            For j As Integer = 0 To project.WallPerimeters(i).SEGS.Count - 1
                ' Connections at the segment ends are added only for segments that took the
                ' single-slab path.
                If UseContinuousWallModelForWallSegment(project.WallPerimeters(i).SEGS(j), project.WallPerimeters(i)) Then
                    addWallPerimeterConnections(i, j)
                End If
            Next
        Next 'for each excavation


    End Sub

    ''' <summary>
    ''' For each single-slab segment, every wall element connects to the items named at its top and
    ''' bottom, for connection types 1 and 2, once getComponent finds the item. Translational
    ''' springs are 9e7. Rotational springs are also 9e7, or 5.0 when the element's fixity type is
    ''' above 0 and the segment's start fixity type is 2. The list of pairs starts empty for each
    ''' segment.
    ''' </summary>
    Public Sub AddWallAdditionalElementConnections(ByRef i As Integer)
        Dim freeFixity, SmallValue, hinge As Double
        ' 9e7 is the stiff spring value; hinge is the 5.0 rotational stiffness.
        SmallValue = 9.0E+7 : freeFixity = SmallValue
        hinge = 5.0

        For j As Integer = 0 To project.WallPerimeters(i).SEGS.Count - 1
            If Not UseContinuousWallModelForWallSegment(project.WallPerimeters(i).SEGS(j), project.WallPerimeters(i)) Then Continue For
            Dim TempwallSegment As WallSegment = project.WallPerimeters(i).SEGS(j)
            Dim ListOfConnections As New List(Of String)
            For Each WEL3D As WallElement3D In TempwallSegment.SEGS
                Dim connectionTAG As String = WEL3D.Tag
                Dim FromMainElementTag As String = ""
                Dim WallConnVal As Double = freeFixity
                Dim startelement As FEslab3D = getComponent(WEL3D.Tag)
                Dim temp As FEslab3D
                Select Case WEL3D.TOP_CONNECTION_TYPE
                    Case 1 'normal connection
                        FromMainElementTag = WEL3D.TOP_CONNECTED_ITEM_TAG
                        temp = getComponent(FromMainElementTag)
                    Case 2 'forced fixity (slab)
                        FromMainElementTag = WEL3D.TOP_CONNECTED_ITEM_TAG
                        temp = getComponent(FromMainElementTag)
                End Select

                ' A connection needs both a non-empty target tag and a component found for it.
                If FromMainElementTag <> "" And temp IsNot Nothing Then
                    Dim tagstr As String = connectionTAG & Chr(43) & FromMainElementTag 'Chr(43) = +
                    Dim tagstr2 As String = FromMainElementTag & Chr(43) & connectionTAG 'Chr(43) = +

                    ' Both "A+B" and "B+A" are stored, so the same pair in reverse order within a
                    ' segment is not connected twice.
                    If Not ListOfConnections.Contains(tagstr) And Not ListOfConnections.Contains(tagstr2) Then
                        ListOfConnections.Add(tagstr)
                        ListOfConnections.Add(tagstr2)
                        If WEL3D.ConnectionTopFixityType > 0 Then
                            Select Case TempwallSegment.ConnectionStartFixityType
                                Case 1
                                    WallConnVal = freeFixity
                                Case 2
                                    WallConnVal = hinge
                            End Select
                        End If
                        startelement.addSlabToSlabConnection(FromMainElementTag, 2, freeFixity, freeFixity, freeFixity, WallConnVal, WallConnVal, WallConnVal)
                        'add connection where the top node is connected to the main element
                    End If
                End If
                'Bottom connections of each wall element
                FromMainElementTag = ""
                WallConnVal = freeFixity
                Select Case WEL3D.BOT_CONNECTION_TYPE
                    Case 1 'normal connection
                        FromMainElementTag = WEL3D.BOT_CONNECTED_ITEM_TAG
                        temp = getComponent(FromMainElementTag)
                    Case 2 'forced fixity (slab)
                        FromMainElementTag = WEL3D.BOT_CONNECTED_ITEM_TAG
                        temp = getComponent(FromMainElementTag)
                End Select
                If FromMainElementTag <> "" And temp IsNot Nothing Then
                    Dim tagstr As String = connectionTAG & Chr(43) & FromMainElementTag 'Chr(43) = +
                    Dim tagstr2 As String = FromMainElementTag & Chr(43) & connectionTAG 'Chr(43) = +

                    If Not ListOfConnections.Contains(tagstr) And Not ListOfConnections.Contains(tagstr2) Then
                        ListOfConnections.Add(tagstr)
                        ListOfConnections.Add(tagstr2)
                        If WEL3D.ConnectionBotFixityType > 0 Then
                            Select Case TempwallSegment.ConnectionStartFixityType
                                Case 1
                                    WallConnVal = freeFixity
                                Case 2
                                    WallConnVal = hinge
                            End Select
                        End If
                        startelement.addSlabToSlabConnection(FromMainElementTag, 2, freeFixity, freeFixity, freeFixity, WallConnVal, WallConnVal, WallConnVal)
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Connects segment z to the segments that ReturnWallSegmentsConnectedToNodeIndxList returns
    ''' for its node N2, keeping only single-slab segments. The rotational stiffness comes from the
    ''' wall section when one is found; otherwise it stays 9e7.
    ''' </summary>
    Public Sub addWallPerimeterConnections(ByRef i As Integer, ByRef z As Integer)
        Dim freeFixity, hinge, val As Double
        ' freeFixity copies 9e7 here, so a later change to val affects only the rotational
        ' springs.
        val = 9.0E+7 : freeFixity = val
        hinge = 5.0
        Dim tempWallelementSegIDs As List(Of Integer)
        Dim TempwallSegment As WallSegment = project.WallPerimeters(i).SEGS(z)
        Dim slabref As FEslab3D = getComponent(TempwallSegment.Tag)
        tempWallelementSegIDs = project.WallPerimeters(i).ReturnWallSegmentsConnectedToNodeIndxList(TempwallSegment.N2, TempwallSegment.IsVar2, z)

        If tempWallelementSegIDs IsNot Nothing Then
            If tempWallelementSegIDs.Count > 0 Then
                ' Walks backward so RemoveAt does not shift indexes that are still to be checked.
                For k As Integer = tempWallelementSegIDs.Count - 1 To 0 Step -1

                    If Not UseContinuousWallModelForWallSegment(project.WallPerimeters(i).SEGS(tempWallelementSegIDs(k)), project.WallPerimeters(i)) Then
                        tempWallelementSegIDs.RemoveAt(k)
                    End If
                Next
            End If
        End If
        Dim tempWall As Wall = project.ReturnWallSectionFromWallSegment(TempwallSegment, i)
        If tempWall IsNot Nothing Then
            val = tempWall.ReturnKrWallConnections(project.GeneralInfo)
        End If
        ' When both end fixity types are 0, every neighbour is connected with the section value.
        If TempwallSegment.ConnectionEndFixityType = 0 And TempwallSegment.ConnectionStartFixityType = 0 Then
            For Each t As Integer In tempWallelementSegIDs
                slabref.addSlabToSlabConnection(project.WallPerimeters(i).SEGS(t).Tag, 2, freeFixity, freeFixity, freeFixity, val, val, val)
                If TempwallSegment.SEGS.Count > 0 Then
                    AddWallElementSideConnections(TempwallSegment, project.WallPerimeters(i).SEGS(t), val, i)
                End If

            Next
        Else
            For Each t As Integer In tempWallelementSegIDs
                Dim WallConnVal As Double = val
                Dim connectionFEM3D As FEM3D_WallConnection = Nothing
                Dim usecustomValue As Boolean = False
                ' A neighbour sharing node N1 takes the start fixity type: 1 uses val, 2 uses the
                ' hinge, and 3 uses a clone of the neighbour's FEMConnectStart stiffnesses.
                If project.WallPerimeters(i).SEGS(t).N1 = TempwallSegment.N1 Or project.WallPerimeters(i).SEGS(t).N2 = TempwallSegment.N1 Then
                    If TempwallSegment.ConnectionStartFixityType > 0 Then
                        Select Case TempwallSegment.ConnectionStartFixityType
                            Case 1
                                WallConnVal = val
                            Case 2
                                WallConnVal = hinge
                            Case 3 'dx
                                connectionFEM3D = project.WallPerimeters(i).SEGS(t).FEMConnectStart.clone
                                usecustomValue = True
                        End Select
                    End If
                End If
                ' Checked second, so a neighbour sharing N2 takes the end fixity settings over any
                ' start settings. Cases 1 and 2 also turn off a custom value chosen at the start.
                If project.WallPerimeters(i).SEGS(t).N1 = TempwallSegment.N2 Or project.WallPerimeters(i).SEGS(t).N2 = TempwallSegment.N2 Then
                    If TempwallSegment.ConnectionEndFixityType > 0 Then
                        Select Case TempwallSegment.ConnectionEndFixityType
                            Case 1
                                WallConnVal = val
                                usecustomValue = False
                            Case 2
                                WallConnVal = hinge
                                usecustomValue = False
                            Case 3 'dx
                                connectionFEM3D = project.WallPerimeters(i).SEGS(t).FEMConnectEND.clone
                                usecustomValue = True

                        End Select
                    End If

                End If

                ' Side connections to the segment's wall elements are added only when it has any,
                ' using the same scalar or custom connection.
                If Not usecustomValue Then
                    slabref.addSlabToSlabConnection(project.WallPerimeters(i).SEGS(t).Tag, 2, freeFixity, freeFixity, freeFixity, WallConnVal, WallConnVal, WallConnVal)
                    If TempwallSegment.SEGS.Count > 0 Then
                        AddWallElementSideConnections(TempwallSegment, project.WallPerimeters(i).SEGS(t), WallConnVal, i)
                    End If

                Else
                    slabref.addSlabToSlabConnection(project.WallPerimeters(i).SEGS(t).Tag, 2, connectionFEM3D.Kx, connectionFEM3D.Ky, connectionFEM3D.Kz, connectionFEM3D.KxROT, connectionFEM3D.kyROT, connectionFEM3D.KzROT)
                    If TempwallSegment.SEGS.Count > 0 Then
                        AddWallElementSideConnections(TempwallSegment, project.WallPerimeters(i).SEGS(t), connectionFEM3D, i)
                    End If

                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Returns False only when the segment is not single-section, FEM_MODEL_APPROACH is above 0,
    ''' and the wall type is 0, 2, 3 or 5. When it returns False, ImportExcavationWalls uses the
    ''' embedded-beam path. Example: not single-section, approach 1 and type 3 gives False; type 1
    ''' gives True.
    ''' </summary>
    Public Function UseContinuousWallModelForWallSegment(ByRef SEG As WallSegment, ByRef WP As WallPerimeter) As Boolean
        Dim NewSingleMaterial As Boolean = SEG.Items.useSingleSection
        Dim wallsectionDx As WallSegmentDx = SEG.GetSegmentDx(project)
        ' When a Dx segment exists, its single-section flag wins and is written back into
        ' SEG.Items.
        If wallsectionDx IsNot Nothing Then
            NewSingleMaterial = wallsectionDx.useSingleSection
            SEG.Items.useSingleSection = NewSingleMaterial
        End If
        Dim OldModel As Boolean = True ' true if the section type not is able to fitt a singleMatrial continuous model
        If Not NewSingleMaterial And SEG.FEM_MODEL_APPROACH > 0 Then 'not smeared model use the contiuous 
            Dim WallsectionIndx = SEG.ReturnWallSegmentWallSectionIndex(WP, project.DesignSections)
            Dim tempWallType As Integer = project.WallSections(WallsectionIndx).WallType
            Dim itemList As List(Of WallItemDx) = SEG.GetItemList(project)
            ' When an item list exists, the wall type comes from the section named by its first
            ' item.
            If itemList IsNot Nothing Then
                If itemList.Count > 0 Then
                    WallsectionIndx = Wall.ReturnIndexFromTag(project.WallSections, itemList(0).SectionTag)
                    tempWallType = project.WallSections(WallsectionIndx).WallType
                End If
            End If
            Dim WallTypeInclusList As New List(Of Integer)
            WallTypeInclusList.Add(0)
            WallTypeInclusList.Add(2)
            WallTypeInclusList.Add(3)
            WallTypeInclusList.Add(5)

            If WallTypeInclusList.Contains(tempWallType) Then OldModel = False

        End If
        Return OldModel

    End Function
End Class
End Namespace
