' Builds the 3D finite element model of a circular tunnel laid along a chain of item points. Each
' consecutive pair of points and each section index yields a ring of shell slabs fitted to a
' cylinder. When that section has exactly one cut, the ring also gets a soil excavation volume,
' radial volume loss, radial pressure, face pressure and face volume loss, for the stages that
' define them. Rings are then linked to the next ring with the same section index, and everything
' is appended to the model's shared lists (TunnelLinings, VolumeExcavations, planeLoadsSoil,
' planeContractionSoil, Bolts). Every per-stage array runs from 0 to the stage count, and a stage
' item writes its value at index MyN.
Imports Deepex2014.MOD_Walls
Imports Deepex2014.MOD_Wall_Slots
Imports Deepex2014.MathLinear
Imports Deepex2014.MOD_RC_Slab
Imports Deepex2014.MOD_FE
Imports Deepex2014.MOD_FE_CylinderFunctions


Namespace DEEPEX2014
    Public Partial Class systematicFEMmodel3D


        ''' <summary>
        ''' Walks MyItems in pairs (i, i+1), so fewer than two items builds nothing; P2 must have at
        ''' least as many Sections as P1, because P2.Sections(c) is read for every c of P1.
        ''' NodeIdCounter is passed by reference and advances as rings and face loads create nodes.
        ''' </summary>
        Public Sub GenerateTunnelCircularSequenceCorrectedCalcItems(ByRef MyItems As List(Of MOD_UtilityLines.ItemLinePoint), ByVal OptModelAsSlab As Boolean, ByVal nST As Integer, ByRef NodeIdCounter As Integer, ByRef U As MOD_UtilityLines.ItemLineSegment, ByRef OptUseCalcItemTags As Boolean)

            ' Excavation volumes are collected here and appended to the model in one step after
            ' all rings exist.
            Dim tbmVolumes As New List(Of FEexcavationVolume3D)
            Dim slot_TAG As New List(Of String)
            Dim SlabBolts As New List(Of FEtieback3D)

            Dim TunnelRings As New List(Of FESlabCollection)
            ' RingSections and RingPoints run parallel to TunnelRings: entry k holds the section
            ' index and the start point index of ring k, so later steps can recover where each
            ' ring came from.
            Dim RingSections As New List(Of Integer)
            Dim RingPoints As New List(Of Integer)

            For i = 0 To MyItems.Count - 2

                Dim P1 As MOD_UtilityLines.ItemLinePoint = MyItems(i)
                Dim P2 As MOD_UtilityLines.ItemLinePoint = MyItems(i + 1)

                For c = 0 To P1.Sections.Count - 1

                    ' activeLining(k) is True only when an item is returned for stage k and its
                    ' StageActiveState is positive; stages with no item stay False.
                    Dim activeLining(0 To nST) As Boolean
                    For count = 0 To nST
                        Dim Item As MOD_UtilityLines.ItemStageProperties = MOD_UtilityLines.ItemStageProperties.ReturnItemFromStageAndBeyondWithDefinedActiveState(P1.Sections(c).outer.StageProperties, count)
                        If Not IsNothing(Item) Then activeLining(count) = (Item.StageActiveState > 0)
                    Next

                    Dim S1 As MOD_Tunnels.SectionForExtraction = P1.Sections(c)
                    Dim S2 As MOD_Tunnels.SectionForExtraction = P2.Sections(c)

                    ' An empty section tag falls back to the first tunnel section's tag, so
                    ' project.TunnelSections must hold at least one entry.
                    If P1.SECTION_TAG = "" Then P1.SECTION_TAG = project.TunnelSections(0).Tag
                    Dim Tbmsection As MOD_Tunnels.TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(P1.SECTION_TAG, Me.project.TunnelSections)

                    Dim myplate As MOD_Walls.Plate3Dproperties = MOD_Walls.Plate3DpropertyGenerator.GeneratePlate3DLiningSection(project.Linings(Tbmsection.LiningId_final))

                    ' The step 3 means ring slabs span every third point of the section perimeter.
                    Dim theRing As FESlabCollection = AddCircularRing(P1, P2, S1, S2, Tbmsection, myplate, NodeIdCounter, activeLining, 3)
                    TunnelRings.Add(theRing)
                    RingSections.Add(c)
                    RingPoints.Add(i)

                    ' Soil volumes and loads are added only for a section with exactly one cut;
                    ' S2.Cuts(0) is then read as well, so the matching section at P2 must also
                    ' have a cut.
                    If S1.Cuts.Count = 1 Then

                        Dim soilSlotIsActive(0 To nST) As Boolean
                        For count = 0 To nST
                            Dim Item As MOD_UtilityLines.ItemStageProperties = MOD_UtilityLines.ItemStageProperties.ReturnItemFromStageAndBeyondWithDefinedActiveState(S1.Cuts(0).StageProperties, count)
                            If Not IsNothing(Item) Then soilSlotIsActive(count) = (Item.StageActiveState > 0)
                        Next
                        Dim FE_SoilSlot As FEexcavationVolume3D = GetTunnelSoilExtractionVolume(S1.Cuts(0).TAG, S1.outer, S2.outer, soilSlotIsActive, 3)

                        tbmVolumes.Add(FE_SoilSlot)

                        ' TunnelRings.Last is theRing. This call must come after AddCircularRing
                        ' because it overwrites the slabs' per-stage activity.
                        AddRadialSoilLoss(TunnelRings.Last, P1, P2, S1.Cuts(0).StageProperties, Tbmsection)
                        AddRadialSoilPressure(theRing, S1.Cuts(0).StageProperties, nST)

                        ' The face load sits on the cut at P2 but takes its stage data from the
                        ' cut at P1; a Nothing result means no stage has face pressure.
                        Dim TBMFace As FEplaneloadSoil3D = AddSurchargeForTBMpressureAtFrontFace(S2.Cuts(0), P2, S1.Cuts(0).StageProperties, nST, NodeIdCounter, S2.Cuts(0).TAG, 3)
                        If TBMFace IsNot Nothing Then planeLoadsSoil.Add(TBMFace)
                        AddFaceSoilLoss(P1, P2, Tbmsection, S1.Cuts(0).StageProperties, S2.Cuts(0), 3)

                    End If

                Next

            Next

            ' Each ring is connected to the next ring of the same section index.
            If TunnelRings.Count > 1 Then
                For i = 0 To TunnelRings.Count - 2
                    ' The search starts at i+1, so a match is always at least 1 and j>0 simply
                    ' means "found". For example, with two sections per point the rings have
                    ' sections [0,1,0,1]: ring 0 links to ring 2, ring 1 to ring 3, and rings 2
                    ' and 3 find no successor.
                    Dim j As Integer = RingSections.IndexOf(RingSections(i), i + 1)
                    If j > 0 Then TunnelRings(i).AddConnectionsToNextRing(TunnelRings(j))
                Next

            End If


            ' Slabs are appended ring by ring, in the order the rings were built.
            For Each Lines In TunnelRings

                TunnelLinings.AddRange(Lines.Items)

            Next

            'now adds elements to model
            VolumeExcavations.AddRange(tbmVolumes)
            ' Each ring is paired with the points and the section it was built from. Bolts use the
            ' outer perimeter of that section.
            If U.Bolts.Count > 0 Then

                ' idCoun moves in step with the For Each over TunnelRings, so RingPoints(idCoun)
                ' and RingSections(idCoun) give that ring's points and section.
                Dim idCoun As Integer = -1
                For Each Mysl As FESlabCollection In TunnelRings

                    idCoun += 1
                    Dim P1 As MOD_UtilityLines.ItemLinePoint = MyItems(RingPoints(idCoun))
                    Dim P2 As MOD_UtilityLines.ItemLinePoint = MyItems(RingPoints(idCoun) + 1)

                    Dim FeBolt As List(Of FEtieback3D) = GetTiebacksFEAtSlabRing(U, Mysl, slot_TAG, P1.Sections(RingSections(idCoun)).outer, P2.Sections(RingSections(idCoun)).outer, P1.TAG, OptUseCalcItemTags)
                    If FeBolt IsNot Nothing Then Bolts.AddRange(FeBolt)

                Next

            End If


        End Sub

        ''' <summary>
        ''' Splits the outer perimeter of s into slabs between point i and point i+iSTEP, then adds
        ''' one closing slab from the last end point back to point 0. Each slab is bent onto a
        ''' cylinder of radius tsec.r whose axis runs from p1.N1 to p2.N1.
        ''' </summary>
        Public Function AddCircularRing(ByRef p1 As MOD_UtilityLines.ItemLinePoint, ByRef p2 As MOD_UtilityLines.ItemLinePoint, ByRef s As MOD_Tunnels.SectionForExtraction, ByRef s2 As MOD_Tunnels.SectionForExtraction, ByRef tsec As MOD_Tunnels.TunnelSection, ByRef plateproperties As MOD_Walls.Plate3Dproperties, ByRef nodeidcounter As Integer, ByRef isactivelining As Boolean(), ByRef iSTEP As Integer) As FESlabCollection

            Dim cilindro As New FESlabCollection
            Dim BaseCylinder As New postConGeom_Cylinder(New FEline3D(p1.N1.x, p1.N1.y, p1.N1.z, p2.N1.x, p2.N1.y, p2.N1.z), tsec.r)
            Dim finalP As Integer = 0

            ' Tunnel slabs use three times the model's slab mesh refinement.
            Dim meshRefinement As Double = 3 * Me.project.FEM3D_modelproperties.cref_Slab

            ' With 12 perimeter points and iSTEP 3, the upper bound is 8, so i takes 0, 3 and 6,
            ' giving slabs 0-3, 3-6 and 6-9, with finalP = 9. With 13 points, i also takes 9 and
            ' finalP becomes 12.
            For i = 0 To s.outer.PER.PT.Count - 1 - iSTEP Step iSTEP

                Dim fe As FEslab3D = GetFEslabFromTunnelSectionPoints(s, s2, i, i + iSTEP, p1.TAG & "_" & i, nodeidcounter, isactivelining, plateproperties, meshRefinement)

                fe.EnableModifiedGeometry(BaseCylinder)

                cilindro.Items.Add(fe)

                finalP = i + iSTEP

            Next

            ' The closing slab joins finalP to point 0 and is tagged with the point count. If the
            ' perimeter has no more than iSTEP points, the loop never runs and this slab goes from
            ' point 0 to point 0.
            Dim f2 As FEslab3D = GetFEslabFromTunnelSectionPoints(s, s2, finalP, 0, p1.TAG & "_" & s.outer.PER.PT.Count, nodeidcounter, isactivelining, plateproperties, meshRefinement)
            f2.EnableModifiedGeometry(BaseCylinder)

            cilindro.Items.Add(f2)

            cilindro.AddConnectionsFromStartToClose(True, 0, False)

            Return cilindro

        End Function
        ''' <summary>
        ''' Adds one radial plane load per ring slab, all sharing the same per-stage magnitudes and
        ''' activity. Nothing is added when no listed stage falls within 0..nST.
        ''' </summary>
        Public Sub AddRadialSoilPressure(ByRef FElinings As FESlabCollection, ByRef STG As List(Of MOD_UtilityLines.ItemStageProperties), ByRef nST As Integer)

            Dim TBMpressures As List(Of MOD_UtilityLines.ItemStageProperties) = MOD_UtilityLines.ItemStageProperties.ReturnListOfStagesWithInternalPressure(STG, nST)

            If TBMpressures Is Nothing Then Exit Sub
            If TBMpressures.Count = 0 Then Exit Sub

            Dim isActive(0 To nST) As Boolean
            Dim totalpress(0 To nST) As Double
            Dim isTBMpress As Boolean = False

            ' Each listed stage within range keeps its own pressure. Stages 2 (100) and 4 (150)
            ' give 100 in stage 2 and 150 in stage 4, active in stages 2 and 4 only.
            For Each item In TBMpressures

                ' Stages above nST are dropped; if two items share the same MyN, the later one
                ' wins.
                If item.MyN <= nST Then
                    totalpress(item.MyN) = item.InternalPressure
                    isActive(item.MyN) = True
                    isTBMpress = True
                End If
            Next

            'do not add surcharge if no active pressure otherwise the system would be singular

            If isTBMpress Then
                For Each FE As FEslab3D In FElinings.Items


                    Dim MyNodes As New List(Of FEnode3D)
                    For p = 0 To FE.xp.GetUpperBound(0)
                        MyNodes.Add(New FEnode3D(0, FE.xp(p), FE.yp(p), FE.zp(p), 0))
                    Next

                    ' Each slab gets its own load, built from its own corner points and normal.
                    Dim F As FEplaneloadSoil3D = AddRadialSoilPressureAtSlab(FE, totalpress, isActive)
                    planeLoadsSoil.Add(F)
                Next
            End If

        End Sub

        ''' <summary>
        ''' The pressure acts along the slab normal taken from dir1 and dir2. Stage j takes the
        ''' magnitude press(j); IsActive alone decides when it applies. The stage count comes from
        ''' the length of IsActive.
        ''' </summary>
        Public Function AddRadialSoilPressureAtSlab(ByRef Fe3 As FEslab3D, ByRef press As Double(), ByRef IsActive As Boolean()) As FEplaneloadSoil3D
            ' The load direction is the unit normal of the slab's two in-plane directions. Its
            ' sign therefore follows the order of dir1 and dir2.
            Dim norm() As Double
            norm = Mod_Math.VectorOperations.GetNormalUnitVector(Fe3.dir1, Fe3.dir2)

            Dim Mytag As String = "TBMP" & "_" & Fe3.tag

            Dim Nst As Integer = IsActive.GetUpperBound(0)

            Dim pxTBM(0 To Nst) As Double
            Dim pyTBM(0 To Nst) As Double
            Dim pzTBM(0 To Nst) As Double

            Dim MyNodes As New List(Of FEnode3D)
            Dim InstalledLoading As FEplaneloadSoil3D

            For j = 0 To Nst
                pxTBM(j) = (press(j) * norm(0))
                pyTBM(j) = (press(j) * norm(1))
                ' The z component is negated. For example, a pressure of 100 with normal (0, 0.6,
                ' 0.8) gives (0, 60, -80).
                pzTBM(j) = (-press(j) * norm(2))
            Next

            For p = 0 To Fe3.xp.GetUpperBound(0)
                MyNodes.Add(New FEnode3D(0, Fe3.xp(p), Fe3.yp(p), Fe3.zp(p), 0))
            Next

            ' Load nodes take id 0 and the slab's corner coordinates; the stage count passed is
            ' IsActive's upper bound, the same Nst used for the arrays.
            InstalledLoading = New FEplaneloadSoil3D(Mytag, MyNodes, pxTBM, pyTBM, pzTBM, IsActive, Fe3.MeshRefinement, IsActive.GetUpperBound(0))

            Return InstalledLoading

        End Function

        ''' <summary>
        ''' Returns a FEplaneloadSoil3D typed as Object, or Nothing when no face pressure stage
        ''' falls within 0..nST, which the caller checks before adding. Perimeter nodes here get
        ''' real ids from nodeIDcounter.
        ''' </summary>
        Public Function AddSurchargeForTBMpressureAtFrontFace(ByRef c As MOD_Tunnels.ExtractionPerimeter, ByRef p As MOD_UtilityLines.ItemLinePoint, ByRef STG As List(Of MOD_UtilityLines.ItemStageProperties), ByRef nST As Integer, ByRef nodeIDcounter As Integer, ByRef MyTAG As String, ByRef iSTEP As Integer) As Object

            Dim TBMpressures As List(Of MOD_UtilityLines.ItemStageProperties) = MOD_UtilityLines.ItemStageProperties.ReturnListOfStagesWithFacePressure(STG, nST)

            If TBMpressures Is Nothing Then Return Nothing
            If TBMpressures.Count = 0 Then Return Nothing

            Dim isActive(0 To nST) As Boolean
            Dim totalpress(0 To nST) As Double
            Dim isTBMpress As Boolean = False

            For Each item In TBMpressures

                ' As with the radial pressure, each listed stage in range keeps its own
                ' magnitude.
                If item.MyN <= nST Then
                    totalpress(item.MyN) = item.facePressure
                    isActive(item.MyN) = True
                    isTBMpress = True

                End If
            Next

            If Not isTBMpress Then Return Nothing


            Dim MyPerimeter As New List(Of FEnode3D)
            ' Takes every iSTEP-th perimeter point starting at 0; the closing point is not
            ' repeated, and each node advances the caller's counter by one.
            For i = 0 To c.PER.PT.Count - 1 Step iSTEP
                nodeIDcounter = nodeIDcounter + 1
                MyPerimeter.Add(New FEnode3D(nodeIDcounter, c.PER.PT(i).X, c.PER.PT(i).y, c.PER.PT(i).Z, 0))
            Next
            ' This value is passed in the MyMeshRefinement position of AddSurchargeForOnPerimeter.
            Dim TBMfaceDistance As Double = 10 'in m

            Dim myDir As New MOD_RC_Slab.Node3D With {.X = p.DIR.x, .y = p.DIR.y, .Z = p.DIR.Z}
            ' The load direction is the point's direction after a quarter-turn rotation in plan.
            myDir.RotatePlan(Math.PI / 2)
            ' Rounding the x and y components to 6 decimals turns residues such as 6E-17 from the
            ' rotation into 0; Z is left unrounded.
            myDir.X = Math.Round(myDir.X, 6)
            myDir.y = Math.Round(myDir.y, 6)

            Dim RESULT As FEplaneloadSoil3D = AddSurchargeForOnPerimeter(MyPerimeter, myDir, totalpress, isActive, MyTAG, TBMfaceDistance)

            Return RESULT
        End Function
        ''' <summary>
        ''' Builds a face load on a given node loop, with each stage's magnitude times DIR and the z
        ''' component negated as in the radial case. For example, a pressure of 50 with DIR (1, 0,
        ''' 0) gives (50, 0, 0).
        ''' </summary>
        Public Function AddSurchargeForOnPerimeter(ByRef PER As List(Of FEnode3D), ByRef DIR As MOD_RC_Slab.Node3D, ByRef press As Double(), ByRef IsActive As Boolean(), ByRef MyTAG As String, ByRef MyMeshRefinement As Double) As FEplaneloadSoil3D

            Dim faceTag As String = "TBMPFACE" & "_" & MyTAG

            Dim Nst As Integer = IsActive.GetUpperBound(0)

            Dim pxTBM(0 To Nst) As Double
            Dim pyTBM(0 To Nst) As Double
            Dim pzTBM(0 To Nst) As Double

            Dim MyNodes As New List(Of FEnode3D)
            Dim InstalledLoading As FEplaneloadSoil3D

            For j = 0 To Nst
                pxTBM(j) = (press(j) * DIR.X)
                pyTBM(j) = (press(j) * DIR.Y)
                pzTBM(j) = (-press(j) * DIR.Z)
            Next

            InstalledLoading = New FEplaneloadSoil3D(faceTag, PER, pxTBM, pyTBM, pzTBM, IsActive, MyMeshRefinement, IsActive.GetUpperBound(0))

            Return InstalledLoading


        End Function

        ''' <summary>
        ''' Imposes a radial volume loss on each slab of a ring, for every stage up to Me.Nstages
        ''' whose item enables UseVolumeLoss. This uses the model's stage count, not the nST the
        ''' caller passes elsewhere.
        ''' </summary>
        Public Sub AddRadialSoilLoss(ByRef Shellcollection As FESlabCollection, ByRef p1 As MOD_UtilityLines.ItemLinePoint, ByRef p2 As MOD_UtilityLines.ItemLinePoint, ByRef stageproperties As List(Of MOD_UtilityLines.ItemStageProperties), ByRef Tsec As MOD_Tunnels.TunnelSection)

            Dim stages As List(Of MOD_UtilityLines.ItemStageProperties) = stageproperties

            If stages Is Nothing Then Exit Sub
            If stages.Count = 0 Then Exit Sub

            Dim isActive(0 To Me.Nstages) As Boolean
            Dim liningStrain(0 To Me.Nstages) As Double
            Dim liningStrainStart(0 To Me.Nstages) As Double
            Dim isAxial As Boolean = False

            For Each item In stages

                If item.MyN <= Nstages Then
                    If item.UseVolumeLoss Then
                        ' Percentages become fractions, so 2 becomes 0.02. The start value sets
                        ' the loss at p1 and the main value the loss at p2.
                        liningStrain(item.MyN) = (item.VolumeLossPercent / 100)
                        liningStrainStart(item.MyN) = (item.VolumeLossPercent_start / 100)
                        isActive(item.MyN) = True
                        isAxial = True
                    End If
                End If
            Next
            'do not add surcharge if no active pressure otherwise the system would be singular

            'the function works only at 1 section

            If Tsec.GenericSection.Areas.Count = 1 And isAxial Then



                ' Each slab gets a displacement field pointing toward the cylinder axis p1-p2,
                ' with one factor-field slot per stage (0..Nstages).
                For Each FE As FEslab3D In Shellcollection.Items

                    FE.ImposedDisplacementField = New FEimposedDispShell3D_CylinderCenterOriented(isActive, New FEline3D(p1.N1.x, p1.N1.y, p1.N1.z, p2.N1.x, p2.N1.y, p2.N1.z))
                    FE.ImposedDisplacementField.FactorField = New FEFactorField3D(Nstages) {}
                    Dim dx As Double = p2.N1.x - p1.N1.x
                    Dim dy As Double = p2.N1.y - p1.N1.y

                    For c = 0 To Nstages
                        If isActive(c) Then

                            ' This is the drop in equivalent radius when the section area shrinks
                            ' by the fraction. For an area of 25π (radius 5) and 0.02, it is 5 -
                            ' √24.5 ≈ 0.0503.
                            Dim radius As Double = Math.Sqrt((Tsec.GenericSection.Areas(0).calcArea() / Math.PI)) - Math.Sqrt((Tsec.GenericSection.Areas(0).calcArea() * (1 - liningStrain(c)) / Math.PI))
                            Dim radiusStart As Double = Math.Sqrt((Tsec.GenericSection.Areas(0).calcArea() / Math.PI)) - Math.Sqrt((Tsec.GenericSection.Areas(0).calcArea() * (1 - liningStrainStart(c)) / Math.PI))

                            ' The three points are p2, p2 shifted sideways in plan by (-dy, dx),
                            ' and p1. Because both p2 points carry the same value, the field
                            ' varies only along the axis, from radiusStart at p1 to radius at p2.
                            FE.ImposedDisplacementField.FactorField(c) = New FEfactorField3D_Linear(New Double() {p2.N1.x, p2.N1.y, p2.N1.z}, New Double() {p2.N1.x - dy, p2.N1.y + dx, p2.N1.z}, New Double() {p1.N1.x, p1.N1.y, p1.N1.z}, New Double() {radius, radius, radiusStart})

                            ' In every stage with volume loss the slab itself is switched off,
                            ' overriding the activity set when the ring was built.
                            FE.isActive(c) = False
                        End If

                    Next

                Next

            End If



        End Sub
        ''' <summary>
        ''' Adds one face contraction at the cut perimeter for every stage up to Me.Nstages that
        ''' enables UseFaceVolumeLoss. It needs exactly one section area and at least one such
        ''' stage.
        ''' </summary>
        Public Sub AddFaceSoilLoss(ByRef p1 As MOD_UtilityLines.ItemLinePoint, ByRef p2 As MOD_UtilityLines.ItemLinePoint, ByRef Tsec As MOD_Tunnels.TunnelSection, ByRef stageproperties As List(Of MOD_UtilityLines.ItemStageProperties), ByRef c As MOD_Tunnels.ExtractionPerimeter, ByRef iSTEP As Integer)

            Dim stages As List(Of MOD_UtilityLines.ItemStageProperties) = stageproperties

            If stages Is Nothing Then Exit Sub
            If stages.Count = 0 Then Exit Sub

            Dim isActive(0 To Me.Nstages) As Boolean
            Dim liningStrain(0 To Me.Nstages) As Double
            Dim isAxial As Boolean = False

            For Each item In stages

                If item.MyN <= Nstages Then
                    If item.UseFaceVolumeLoss Then
                        liningStrain(item.MyN) = (item.FaceVolumeLossPercent / 100)
                        isActive(item.MyN) = True
                        isAxial = True
                    End If
                End If
            Next
            'do not add surcharge if no active pressure otherwise the system would be singular

            If Tsec.GenericSection.Areas.Count = 1 And isAxial Then


                Dim MyPerimeter As New List(Of FEnode3D)
                ' Face nodes take every iSTEP-th perimeter point and id 0, unlike the face
                ' pressure nodes, which draw ids from the counter.
                For i = 0 To c.PER.PT.Count - 1 Step iSTEP
                    MyPerimeter.Add(New FEnode3D(0, c.PER.PT(i).X, c.PER.PT(i).y, c.PER.PT(i).Z, 0))
                Next

                Dim tempDir As New MOD_RC_Slab.Node3D With {.X = p2.DIR.x, .y = p2.DIR.y, .Z = p2.DIR.z}
                ' The displacement direction comes from norm3D of the vector p1 - p2, which points
                ' from the face at p2 back along the segment.
                Dim IDISPMOD As New FEimposedDispShell3D_SingleDirection(isActive, LinearAlgebra3D.norm3D(New Double() {p1.N1.x - p2.N1.x, p1.N1.y - p2.N1.y, p1.N1.z - p2.N1.z}))
                IDISPMOD.FactorField = New FEFactorField3D(Nstages) {}
                Dim FaceContraction As New FEplaneContractionSoil3D("faceContr" & p2.TAG, MyPerimeter, IDISPMOD, isActive, False)

                For stageIndex = 0 To Nstages
                    If isActive(stageIndex) Then
                        Dim ContVal As Double = liningStrain(stageIndex)
                        ' The stage value is the fraction times the segment length, the square
                        ' root of the vector dotted with itself. A 2 m segment at 1.5% gives 0.03.
                        IDISPMOD.FactorField(stageIndex) = _
                            New FEfactorField3D_Linear(0, 0, 0, ContVal * Math.Sqrt(LinearAlgebra3D.dotproduct3D(New Double() {p1.N1.x - p2.N1.x, p1.N1.y - p2.N1.y, p1.N1.z - p2.N1.z}, New Double() {p1.N1.x - p2.N1.x, p1.N1.y - p2.N1.y, p1.N1.z - p2.N1.z})))

                    End If
                Next

                ' A single contraction object covers all active stages through its per-stage
                ' factor fields.
                planeContractionSoil.Add(FaceContraction)

            End If


        End Sub
    End Class
End Namespace
