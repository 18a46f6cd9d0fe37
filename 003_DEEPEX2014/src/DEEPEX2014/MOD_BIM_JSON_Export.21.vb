' Writes IFC entity lines (STEP text of the form "#n= ENTITY(...);") into StringBuilders for
' ground anchors, anchor grouted bodies and 3D slabs, plus the material relationships that tie
' those elements to already-written material entities. Every writer takes the running entity
' counter ByRef: it writes each entity under the current number, remembers that number for later
' references, and advances the counter, so ids stay unique across the whole output. For anchors,
' the tendon and rebar entry points only choose a diameter and delegate to CreateBeamAnchor.
' CreateBeamAnchor and CreateGroutedBody both call CreateAnchorGeometry for a circular extruded
' solid, then add a placement, a product shape and an IFCBEAM. The material functions read shared
' lists (AnchorMaterialAssociations, Slabs3DMaterialAssociation, MaterialAssociations), so those
' lists must be filled before these functions are called. ExportSlabs3D walks the project's slabs
' through ExportSingleSlab3D and collects the returned slab ids.
Imports System.Text
Imports System.Globalization

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export


    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Creates grouted/fixed body geometry for anchors/tiebacks
        ''' This represents the fixed length part of the anchor in rock/soil
        ''' </summary>
        Private Shared Function CreateGroutedBody(anchor As MOD_Anchors3D.Anchor3D, tieback As MOD_Tiebacks.Tieback,
                 content As StringBuilder, ByRef entityId As Integer, contextId As Integer,
                 parentPlacementId As Integer, startX As Double, startY As Double, startZ As Double,
                 endX As Double, endY As Double, endZ As Double, convDX As Double) As Integer

            ' Grouted diameter is Dfix scaled by convDX; for example, Dfix 0.15 with convDX 1.0
            ' gives 0.15, which becomes a profile radius of 0.075 inside CreateAnchorGeometry.
            Dim grouted_diameter As Double = tieback.Dfix * convDX

            ' CreateAnchorGeometry uses only the start-to-end difference for direction and depth
            ' and always extrudes from its own local origin; it writes eight entities and returns
            ' the id of the last one, the shape representation.
            Dim groutedBodyGeomId As Integer = CreateAnchorGeometry(content, entityId, contextId,
                                                               startX, startY, startZ, endX, endY, endZ, grouted_diameter)

            ' Create placement at grouted body location
            Dim placementX As Double = startX
            ' The placement sits at the start point, and that is what moves the origin-based solid
            ' to the anchor's real start position.
            Dim placementY As Double = startY
            Dim placementZ As Double = startZ

            ' Create Cartesian Point for grouted body placement
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({placementX.ToString("F6", CultureInfo.InvariantCulture)},{placementY.ToString("F6", CultureInfo.InvariantCulture)},{placementZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            ' Each entity's id is captured before the counter is incremented, so later lines can
            ' reference it while the next entity receives a fresh number.
            Dim groutedBodyPointId As Integer = entityId
            entityId += 1

            ' Create Axis2Placement3D
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{groutedBodyPointId},$,$);")
            Dim groutedBodyAxisId As Integer = entityId
            entityId += 1

            ' Create LocalPlacement relative to DEEPEX Storey
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{parentPlacementId},#{groutedBodyAxisId});")
            Dim groutedBodyPlacementId As Integer = entityId
            entityId += 1

            ' Wraps the single Body shape representation returned by CreateAnchorGeometry.
            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{groutedBodyGeomId}));")
            Dim groutedBodyShapeId As Integer = entityId
            entityId += 1

            ' Create IFCBEAM for grouted body
            Dim groutedBodyName As String = $"{anchor.Name}_GroutedBody"
            Dim groutedBodyDesc As String = "Ground anchor grouted/fixed section"

            ' The beam links the placement and shape created above and uses object type
            ' 'GroutedSection' with predefined type USERDEFINED.
            content.AppendLine($"#{entityId}= IFCBEAM('{GenerateIFCGUID()}',#4,'{groutedBodyName}','{groutedBodyDesc}',$,#{groutedBodyPlacementId},#{groutedBodyShapeId},'GroutedSection',.USERDEFINED.);")
            Dim groutedBodyId As Integer = entityId
            entityId += 1

            ' Returns the beam's id; entityId has already moved one past it, ready for the
            ' caller's next entity.
            Return groutedBodyId

        End Function

        ''' <summary>
        ''' Creates IFCBEAM for tendon anchor type with circular solid geometry
        ''' </summary>
        Private Shared Function CreateTendonAnchor(anchor As MOD_Anchors3D.Anchor3D, tieback As MOD_Tiebacks.Tieback,
            content As StringBuilder, ByRef entityId As Integer, contextId As Integer, storeyPlacementId As Integer, startX As Double, startY As Double, startZ As Double,
            endX As Double, endY As Double, endZ As Double, convDX As Double) As Integer

            ' Calculate strand diameter
            Dim strandDiameter As Double
            ' A single strand is modelled at its own diameter. Any other count is drawn as one
            ' bundle a quarter of the grouted diameter; for example, Dfix 0.2 with convDX 1.0
            ' gives 0.05.
            If tieback.Nstrands = 1 Then
                strandDiameter = tieback.Dstrand * convDX
            Else
                strandDiameter = (tieback.Dfix * convDX) / 4 ' 1/4 of grouted diameter for the strand bundle
            End If

            ' The "STRAND" tag ends up in the beam name and description written by
            ' CreateBeamAnchor.
            Return CreateBeamAnchor(anchor, tieback, content, entityId, contextId, storeyPlacementId, startX, startY, startZ,
                               endX, endY, endZ, strandDiameter, "STRAND")
        End Function

        ''' <summary>
        ''' Creates IFCBEAM for reinforcing bar anchor type with circular solid geometry
        ''' </summary>
        Private Shared Function CreateReinforcingBarAnchor(anchor As MOD_Anchors3D.Anchor3D, tieback As MOD_Tiebacks.Tieback,
        content As StringBuilder, ByRef entityId As Integer,
        contextId As Integer, storeyPlacementId As Integer, startX As Double, startY As Double, startZ As Double,
        endX As Double, endY As Double, endZ As Double, convDX As Double) As Integer

            ' Rebar anchors always take Dstrand, whatever the value of Nstrands.
            Dim strandDiameter As Double = tieback.Dstrand * convDX

            Return CreateBeamAnchor(anchor, tieback, content, entityId, contextId, storeyPlacementId, startX, startY, startZ,
                               endX, endY, endZ, strandDiameter, "REBAR")
        End Function


        ''' <summary>
        ''' Shared writer for tendon and rebar anchors: geometry, placement, product shape and
        ''' IFCBEAM, with anchorType and the prestress flag folded into the name and description.
        ''' Returns the beam's entity id.
        ''' </summary>
        Private Shared Function CreateBeamAnchor(anchor As MOD_Anchors3D.Anchor3D, tieback As MOD_Tiebacks.Tieback,
            content As StringBuilder, ByRef entityId As Integer, contextId As Integer, parentPlacementId As Integer, startX As Double, startY As Double, startZ As Double,
            endX As Double, endY As Double, endZ As Double, diameter As Double, anchorType As String) As Integer

            ' Check if we need to create local placement (original start point is NOT at origin)
            Dim needsLocalPlacement As Boolean = (Math.Abs(startX) > 0.001 OrElse Math.Abs(startY) > 0.001 OrElse Math.Abs(startZ) > 0.001)

            ' Create circular solid geometry (like piles)
            Dim anchorGeomId As Integer
            ' Assigned in both branches below. It is the IFCLOCALPLACEMENT id that the beam
            ' references.
            Dim placementId As Integer

            ' A start more than 0.001 from the origin on any axis gets a placement at the start
            ' and geometry built from the local vector. For example, start (2,0,-1) and end
            ' (5,0,-5) give a local end of (3,0,-4) and a depth of 5.
            If needsLocalPlacement Then
                ' Create local placement for anchor
                Dim localEndX As Double = endX - startX
                Dim localEndY As Double = endY - startY
                Dim localEndZ As Double = endZ - startZ

                ' Local start is passed as the origin. Because only end minus start matters to
                ' CreateAnchorGeometry, the solid is the same as if absolute coordinates were
                ' passed.
                anchorGeomId = CreateAnchorGeometry(content, entityId, contextId, 0, 0, 0,
                                                   localEndX, localEndY, localEndZ, diameter)

                ' Create placement point
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({startX.ToString("F6", CultureInfo.InvariantCulture)},{startY.ToString("F6", CultureInfo.InvariantCulture)},{startZ.ToString("F6", CultureInfo.InvariantCulture)}));")
                ' This point carries the real start coordinates, so the placement alone positions
                ' the solid.
                Dim anchorPointId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{anchorPointId},$,$);")
                Dim anchorAxisId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{parentPlacementId},#{anchorAxisId});")
                placementId = entityId
                entityId += 1
            Else
                ' The start is effectively at the origin, so the raw coordinates are passed and
                ' the placement below stays at the origin.
                anchorGeomId = CreateAnchorGeometry(content, entityId, contextId, startX, startY, startZ,
                                                   endX, endY, endZ, diameter)

                ' Create placement point at origin
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.000000,0.000000,0.000000));")
                ' Origin placement point. The entity sequence matches the other branch, so both
                ' branches consume the same number of ids.
                Dim anchorPointId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{anchorPointId},$,$);")
                Dim anchorAxisId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{parentPlacementId},#{anchorAxisId});")
                placementId = entityId
                entityId += 1
            End If


            ' Create IFCPRODUCTDEFINITIONSHAPE
            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{anchorGeomId}));")
            ' Wraps the anchor's single shape representation so the beam can reference it.
            Dim anchorShapeId As Integer = entityId
            entityId += 1

            ' Create IFCBEAM entity for the anchor
            ' Add prestress indicator to name and description
            Dim prestressIndicator As String = If(anchor.IsPrestressed, "_PRESTRESSED", "_PASSIVE")
            ' The name combines anchor name, type tag and prestress flag, for example
            ' "A1_STRAND_PRESTRESSED". Single quotes are doubled to stay valid inside the STEP
            ' string literal.
            Dim anchorName As String = $"{anchor.Name}_{anchorType}{prestressIndicator}".Replace("'", "''")
            Dim prestressDesc As String = If(anchor.IsPrestressed, " (Prestressed)", " (Passive)")
            ' Produces, for example, "Ground anchor - REBAR type (Passive)".
            Dim anchorDesc As String = $"Ground anchor - {anchorType} type{prestressDesc}"

            ' The beam uses object type 'Anchor' and predefined type USERDEFINED. It references
            ' the placement chosen in whichever branch ran.
            content.AppendLine($"#{entityId}= IFCBEAM('{GenerateIFCGUID()}',#4,'{anchorName}','{anchorDesc}',$,#{placementId},#{anchorShapeId},'Anchor',.USERDEFINED.);")
            Dim anchorId As Integer = entityId
            entityId += 1

            ' Callers keep this id, for example to relate the anchor to materials later.
            Return anchorId

        End Function

        ''' <summary>
        ''' Creates anchor geometry (CircleProfileDef + ExtrudedAreaSolid + ShapeRepresentation)
        ''' </summary>
        Private Shared Function CreateAnchorGeometry(content As StringBuilder, ByRef entityId As Integer, contextId As Integer,
                                                    startX As Double, startY As Double, startZ As Double,
                                                    endX As Double, endY As Double, endZ As Double, diameter As Double) As Integer

            ' Calculate direction vector
            Dim dirX As Double = endX - startX
            ' The difference vector gives both direction and extrusion depth; the start point
            ' itself is not written into the geometry.
            Dim dirY As Double = endY - startY
            Dim dirZ As Double = endZ - startZ
            ' Euclidean length; for example, (3,0,-4) gives 5.
            Dim length As Double = Math.Sqrt(dirX ^ 2 + dirY ^ 2 + dirZ ^ 2)

            ' Normalize direction vector
            If length < 0.001 Then length = 1
            ' For coincident start and end points, length becomes 1, so the direction components
            ' keep their raw near-zero values and the extrusion depth is written as 1.
            dirX = dirX / length
            dirY = dirY / length
            dirZ = dirZ / length

            ' Ensure direction is normalized (length should be 1.0)
            Dim dirLength As Double = Math.Sqrt(dirX ^ 2 + dirY ^ 2 + dirZ ^ 2)
            ' Rescales only when the magnitude is off by more than 0.0001. After the division
            ' above, that mainly happens when length was forced to 1.
            If Math.Abs(dirLength - 1.0) > 0.0001 Then
                dirX = dirX / dirLength
                dirY = dirY / dirLength
                dirZ = dirZ / dirLength
            End If

            ' Create circle profile (radius = diameter/2)
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim profilePointId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{profilePointId},$);")
            Dim profileAxisId As Integer = entityId
            entityId += 1

            ' Radius is half the diameter, ensure minimum radius to avoid zero-size profile
            Dim radius As Double = diameter / 2.0
            ' Any radius below 0.001 is raised to 0.01. For example, diameter 0 or 0.0015 both
            ' yield radius 0.01.
            If radius < 0.001 Then radius = 0.01 ' Minimum 1cm radius
            ' Invariant culture with "F6" keeps a dot as the decimal separator regardless of the
            ' machine's locale, as the STEP syntax requires.
            content.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'AnchorProfile',#{profileAxisId},{radius.ToString("F6", CultureInfo.InvariantCulture)});")
            Dim profileId As Integer = entityId
            entityId += 1

            ' Create Axis2Placement3D for geometry origin
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim originPointId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{originPointId},$,$);")
            Dim geomAxisId As Integer = entityId
            entityId += 1

            ' Create direction vector
            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F8", CultureInfo.InvariantCulture)},{dirY.ToString("F8", CultureInfo.InvariantCulture)},{dirZ.ToString("F8", CultureInfo.InvariantCulture)}));")
            Dim directionId As Integer = entityId
            entityId += 1

            ' Create extruded area solid
            ' The direction vector defines the orientation, the length the depth
            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{geomAxisId},#{directionId},{length.ToString("F6", CultureInfo.InvariantCulture)});")
            Dim extrudedId As Integer = entityId
            entityId += 1

            ' Create shape representation
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{extrudedId}));")
            Dim shapeRepId As Integer = entityId
            entityId += 1

            ' entityId now sits one past the shape representation.
            Return shapeRepId

        End Function


        ''' <summary>
        ''' Create IfcRelAssociatesMaterial relationships for Anchors
        ''' Creates two material associations:
        ''' - One for rebar/steel material (strand/rebar)
        ''' - One for concrete/grout material (grout/concrete)
        ''' </summary>
        Public Shared Function CreateAnchorMaterialAssociations(P3 As MOD_3D_Project.Project3D_Deep, ByRef globalEntityId As Integer) As String
            ' With no recorded anchors, nothing is written and globalEntityId is left unchanged.
            If AnchorMaterialAssociations.Count = 0 Then
                Return ""
            End If

            Dim content As New StringBuilder()

            ' Group by RebarMaterialIndex for rebar material associations
            Dim uniqueRebarMatIndices As New HashSet(Of Integer)
            ' Negative rebar indices mean no rebar material and are left out of the grouping.
            For Each assoc In AnchorMaterialAssociations
                If assoc.RebarMaterialIndex >= 0 Then
                    uniqueRebarMatIndices.Add(assoc.RebarMaterialIndex)
                End If
            Next

            ' Create rebar material associations
            For Each matIndex In uniqueRebarMatIndices
                ' Collects every anchor sharing this rebar index, so one relationship pair covers
                ' all of them.
                Dim anchorsWithMaterial As New List(Of AnchorMaterialInfo)
                For Each assoc In AnchorMaterialAssociations
                    If assoc.RebarMaterialIndex = matIndex Then
                        anchorsWithMaterial.Add(assoc)
                    End If
                Next

                ' Get material ID from MaterialAssociations
                Dim materialAssoc = MaterialAssociations.FirstOrDefault(Function(a) a.ComponentType = 4 AndAlso a.MaterialIndex = matIndex)
                ' A group with no matching material, or with a non-positive MaterialId, is skipped
                ' and consumes no entity ids.
                If materialAssoc IsNot Nothing AndAlso materialAssoc.MaterialId > 0 AndAlso anchorsWithMaterial.Count > 0 Then
                    ' Builds the related-objects list, for example "#120,#135" for two anchors.
                    Dim refList As String = String.Join(",", anchorsWithMaterial.Select(Function(a) $"#{a.AnchorId}"))
                    ' Uses the project's rebar name when the index is within RebarSteel; otherwise
                    ' it falls back to "RebarSteel".
                    Dim materialName As String = If(matIndex >= 0 AndAlso P3.RebarSteel IsNot Nothing AndAlso matIndex < P3.RebarSteel.Length, P3.RebarSteel(matIndex).Name, "RebarSteel")

                    ' IfcRelAssociatesMaterial for rebar/steel
                    content.AppendLine($"#{globalEntityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Anchor Rebar Material Association','{materialName?.Replace("'", "''")} rebar steel for anchors',({refList}),#{materialAssoc.MaterialId});")
                    globalEntityId += 1

                    ' IfcRelDefinesByProperties for rebar/steel
                    content.AppendLine($"#{globalEntityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Anchor Rebar Material Properties','Rebar steel properties for anchors',({refList}),#{materialAssoc.PropertySetId});")
                    globalEntityId += 1
                End If
            Next

            ' Group by ConcreteMaterialIndex for concrete material associations
            Dim uniqueConcreteMatIndices As New HashSet(Of Integer)
            ' Negative concrete indices are likewise excluded from grouping.
            For Each assoc In AnchorMaterialAssociations
                If assoc.ConcreteMaterialIndex >= 0 Then
                    uniqueConcreteMatIndices.Add(assoc.ConcreteMaterialIndex)
                End If
            Next

            ' Create concrete material associations
            For Each matIndex In uniqueConcreteMatIndices
                ' Collects every anchor that shares this concrete index.
                Dim anchorsWithMaterial As New List(Of AnchorMaterialInfo)
                For Each assoc In AnchorMaterialAssociations
                    If assoc.ConcreteMaterialIndex = matIndex Then
                        anchorsWithMaterial.Add(assoc)
                    End If
                Next

                ' Get material ID from MaterialAssociations
                Dim materialAssoc = MaterialAssociations.FirstOrDefault(Function(a) a.ComponentType = 4 AndAlso a.MaterialIndex = matIndex)
                ' Same skip rule as the rebar groups: no match or a non-positive MaterialId writes
                ' nothing.
                If materialAssoc IsNot Nothing AndAlso materialAssoc.MaterialId > 0 AndAlso anchorsWithMaterial.Count > 0 Then
                    Dim refList As String = String.Join(",", anchorsWithMaterial.Select(Function(a) $"#{a.AnchorId}"))
                    ' Uses the concrete name when the index is within P3.Concrete; otherwise it
                    ' falls back to "Concrete".
                    Dim materialName As String = If(matIndex >= 0 AndAlso P3.Concrete IsNot Nothing AndAlso matIndex < P3.Concrete.Length, P3.Concrete(matIndex).Name, "Concrete")

                    ' IfcRelAssociatesMaterial for concrete/grout
                    content.AppendLine($"#{globalEntityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Anchor Concrete Material Association','{materialName?.Replace("'", "''")} concrete/grout for anchors',({refList}),#{materialAssoc.MaterialId});")
                    globalEntityId += 1

                    ' IfcRelDefinesByProperties for concrete
                    content.AppendLine($"#{globalEntityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Anchor Concrete Material Properties','Concrete/grout properties for anchors',({refList}),#{materialAssoc.PropertySetId});")
                    globalEntityId += 1
                End If
            Next

            ' Rebar groups come first, then concrete groups, in HashSet iteration order.
            Return content.ToString()
        End Function

        ''' <summary>
        ''' Clear 3D Slabs material associations (call before processing each P3)
        ''' </summary>
        Public Shared Sub ClearSlabs3DMaterialAssociations()
            ' Clearing between projects stops slab ids from a previous project being related to
            ' materials in the next one.
            Slabs3DMaterialAssociation.Clear()
        End Sub

        ''' <summary>
        ''' Store concrete material association for a 3D Slab
        ''' </summary>
        Private Shared Sub StoreSlabs3DMaterialAssociation(slabId As Integer, concreteMatIndex As Integer, rebarMatIndex As Integer, slabName As String)
            ' Slab records reuse the strut record type, with the slab's entity id stored in
            ' StrutId.
            Slabs3DMaterialAssociation.Add(New ConcreteStrutMaterialInfo With {
            .StrutId = slabId,
            .ConcreteMatIndex = concreteMatIndex,
            .RebarMatIndex = rebarMatIndex,
            .StrutName = slabName
        })
        End Sub

        ''' <summary>
        ''' Create IfcRelAssociatesMaterial for 3D Slabs with concrete material
        ''' </summary>
        Public Shared Function CreateSlabs3DMaterialAssociations(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef entityId As Integer) As String
            Dim content As New StringBuilder()

            ' An empty list returns an empty string and leaves entityId unchanged.
            If Slabs3DMaterialAssociation.Count = 0 Then
                Return ""
            End If

            ' Group slabs by material for efficient association creation
            Dim uniqueConcreteMats As New HashSet(Of Integer)
            Dim uniqueRebarMats As New HashSet(Of Integer)

            ' Every slab index is collected, including negative ones. Whether a group is written
            ' depends only on the MaterialAssociations lookup.
            For Each slabInfo In Slabs3DMaterialAssociation
                uniqueConcreteMats.Add(slabInfo.ConcreteMatIndex)
                uniqueRebarMats.Add(slabInfo.RebarMatIndex)
            Next

            ' Create concrete material associations
            For Each matIndex In uniqueConcreteMats
                ' Find all slabs using this material
                Dim slabsWithMaterial As New List(Of ConcreteStrutMaterialInfo)
                ' Linear scan per material, gathering every slab with this concrete index into one
                ' relationship.
                For Each slabInfo In Slabs3DMaterialAssociation
                    If slabInfo.ConcreteMatIndex = matIndex Then
                        slabsWithMaterial.Add(slabInfo)
                    End If
                Next

                ' Get material ID from MaterialAssociations
                Dim materialAssoc = MaterialAssociations.FirstOrDefault(Function(a) a.ComponentType = 8 AndAlso a.MaterialIndex = matIndex)
                ' A missing material or a non-positive MaterialId skips the group without
                ' consuming ids.
                If materialAssoc IsNot Nothing AndAlso materialAssoc.MaterialId > 0 AndAlso slabsWithMaterial.Count > 0 Then
                    Dim refList As String = String.Join(",", slabsWithMaterial.Select(Function(s) $"#{s.StrutId}"))
                    Dim materialName As String = If(matIndex >= 0 AndAlso P3.Concrete IsNot Nothing AndAlso matIndex < P3.Concrete.Length, P3.Concrete(matIndex).Name, "Concrete")

                    ' IfcRelAssociatesMaterial for concrete
                    content.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Slab Material Association','Concrete material for slabs',({refList}),#{materialAssoc.MaterialId});")
                    entityId += 1

                    ' IfcRelDefinesByProperties for concrete
                    content.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Slab Concrete Properties','Concrete material properties for slabs',({refList}),#{materialAssoc.PropertySetId});")
                    entityId += 1
                End If
            Next

            ' Create rebar material associations
            For Each matIndex In uniqueRebarMats
                ' Gathers slabs by rebar index, separately from the concrete grouping, so one slab
                ' can appear in both.
                Dim slabsWithMaterial As New List(Of ConcreteStrutMaterialInfo)
                For Each slabInfo In Slabs3DMaterialAssociation
                    If slabInfo.RebarMatIndex = matIndex Then
                        slabsWithMaterial.Add(slabInfo)
                    End If
                Next

                ' Get rebar material if it exists (may be used as reinforcement material)
                Dim materialAssoc = MaterialAssociations.FirstOrDefault(Function(a) a.ComponentType = 8 AndAlso a.MaterialIndex = matIndex)
                If materialAssoc IsNot Nothing AndAlso materialAssoc.MaterialId > 0 AndAlso slabsWithMaterial.Count > 0 Then
                    Dim refList As String = String.Join(",", slabsWithMaterial.Select(Function(s) $"#{s.StrutId}"))
                    Dim materialName As String = If(matIndex >= 0 AndAlso P3.RebarSteel IsNot Nothing AndAlso matIndex < P3.RebarSteel.Length, P3.RebarSteel(matIndex).Name, "Rebar")

                    ' IfcRelAssociatesMaterial for rebar
                    content.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Slab Rebar Material Association','Rebar material for slabs',({refList}),#{materialAssoc.MaterialId});")
                    entityId += 1

                    ' IfcRelDefinesByProperties for rebar
                    content.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Slab Rebar Properties','Rebar material properties for slabs',({refList}),#{materialAssoc.PropertySetId});")
                    entityId += 1
                End If
            Next

            ' Concrete groups precede rebar groups in the output.
            Return content.ToString()
        End Function

        ''' <summary>
        ''' Export 3D Slabs (Slab3D) as IFC entities
        ''' </summary>
        Public Shared Function ExportSlabs3D(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef EntityID As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef slabIds As List(Of Integer)) As String
            Dim result As New StringBuilder()

            ' Cleared first, so after any return the list holds only ids from this call.
            slabIds.Clear()

            ' A missing or empty slab collection yields an empty string and leaves the counters
            ' unchanged.
            If P3.Slabs3D Is Nothing OrElse P3.Slabs3D.Count = 0 Then
                Return ""
            End If

            ' Get unit scale factor for thickness
            Dim CF As Double = 1.0 ' Unit conversion factor (meters to meters)
            ' Base conversion factor from the project's general information.
            Dim convDX As Double = P3.GeneralInfo.ConvDX

            ' For imperial projects, both CF and convDX are scaled by 0.3048. For example, ConvDX
            ' 1.0 becomes 0.3048, while metric projects keep CF 1.0 and ConvDX unchanged.
            If P3.GeneralInfo.UnitSystem = eUnitSystem.Imperial Then
                CF = 0.3048 ' Feet to meters
                convDX = convDX * 0.3048
            End If

            ' Process each slab
            For i = 0 To P3.Slabs3D.Count - 1
                ' Each slab has its own Try, so one failing slab is logged and the loop continues
                ' with the next.
                Try
                    Dim slab = P3.Slabs3D(i)

                    ' Starts at 0 so that only a positive id from ExportSingleSlab3D is treated as
                    ' a real slab.
                    Dim slabId As Integer = 0

                    ' Export the slab
                    Dim slabContent As String = ExportSingleSlab3D(slab, P3, i, EntityID, contextId, storeyPlacementId, slabId, CF, convDX)

                    ' Empty slab output is dropped entirely, and its id is not recorded.
                    If Not String.IsNullOrEmpty(slabContent) Then
                        result.AppendLine(slabContent)

                        ' Only positive ids are added, keeping slabIds aligned with the slabs that
                        ' were actually written.
                        If slabId > 0 Then
                            slabIds.Add(slabId)
                        End If
                    End If

                Catch ex As Exception
                    ' The exception is reported only to the console, with the slab's index.
                    Console.WriteLine($"Error exporting slab {i}: {ex.Message}")
                End Try
            Next

            ' Exported slabs are joined, one AppendLine per slab.
            Return result.ToString()
        End Function


    End Class


End Module
End Namespace
