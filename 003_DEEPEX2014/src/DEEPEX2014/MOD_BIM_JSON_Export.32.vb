' Writes IFC entities as STEP text lines into a shared StringBuilder for support elements: a
' cylindrical grout body for a tieback, an IfcPile with no geometry that acts as an assembly, and
' extruded pile segments. It also provides lookups into the global steel and concrete material id
' lists and small record classes that carry material and stage data. Every emitting method takes
' the next free entity number ByRef, writes each entity under that number and then increments it,
' so callers must pass the same counter across calls to keep numbers unique. Each emitter returns
' the number of its final element entity so the caller can link it into relationships.
Imports Newtonsoft.Json
Imports System.Text
Imports System.Globalization

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' Global material list holders (needed in multiple parts)

        ''' <summary>
        ''' Creates grout body for tieback anchor (IfcBuildingElementProxy) as cylinder extrusion from start to end point
        ''' </summary>
        Private Shared Function CreateSupportElementGroutedBody(
    ByRef supportElement As SupportElement,
    ByRef tieback As Tieback,
    ByRef content As StringBuilder,
    ByRef entityId As Integer,
    ByRef contextId As Integer,
    ByRef parentPlacementId As Integer,
    ByRef startX As Double,
    ByRef startY As Double,
    ByRef startZ As Double,
    ByRef endX As Double,
    ByRef endY As Double,
    ByRef endZ As Double,
    ByRef convDX As Double) As Integer

            ' Calculate cylinder length
            Dim cylLength = Math.Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2 + (endZ - startZ) ^ 2)

            ' Grout diameter (from Dfix)
            Dim diameter = tieback.Dfix * convDX

            ' === Create point and direction for cylinder orientation ===
            Dim transX = startX
            Dim transY = startY
            Dim transZ = startZ

            ' The start point becomes the placement origin, so the grout runs from start toward
            ' end. F6 with the invariant culture gives six decimals and a period as decimal
            ' separator, as STEP text needs, whatever the machine locale.
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({transX.ToString("F6", CultureInfo.InvariantCulture)},{transY.ToString("F6", CultureInfo.InvariantCulture)},{transZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim axisLocationId = entityId
            entityId += 1

            ' Unit direction from start to end, used as the placement's axis. Example: start
            ' (0,0,0) and end (3,0,-4) give cylLength 5 and direction (0.6,0,-0.8). When start and
            ' end coincide the length is 0, the division is skipped and the direction falls back
            ' to (1,0,0), with a zero-length solid.
            Dim dirX = If(cylLength > 0, (endX - startX) / cylLength, 1.0)
            Dim dirY = If(cylLength > 0, (endY - startY) / cylLength, 0.0)
            Dim dirZ = If(cylLength > 0, (endZ - startZ) / cylLength, 0.0)
            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F6", CultureInfo.InvariantCulture)},{dirY.ToString("F6", CultureInfo.InvariantCulture)},{dirZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim axisDirectionId = entityId
            entityId += 1

            ' Location and axis come from the anchor, and entity #12 fills the reference-direction
            ' slot; despite its name, placement2DId holds a 3D placement.
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{axisLocationId},#{axisDirectionId},#12);")
            Dim placement2DId = entityId
            entityId += 1

            ' Create placement for extrusion
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{parentPlacementId},#{placement2DId});")
            ' The local placement hangs off parentPlacementId, so the start coordinates are read
            ' in that parent's frame rather than in world coordinates.
            Dim localPlacementId = entityId
            entityId += 1

            ' Circular profile for grout
            content.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'GroutProfile_D{tieback.Dfix}',$,{(diameter / 2).ToString("F6", CultureInfo.InvariantCulture)});")
            ' Radius is half the converted diameter: Dfix 0.2 with convDX 1 gives radius 0.100000.
            ' The profile name embeds the raw, unconverted Dfix, formatted with the current
            ' culture.
            Dim circleProfileId = entityId
            entityId += 1

            ' Profile placement at origin
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim profilePointId = entityId
            entityId += 1

            ' The profile sits at the origin of the anchor-aligned frame, and the solid is
            ' extruded along #11 by cylLength; its direction in the model comes from the outer
            ' placement.
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{profilePointId},#11,#12);")
            Dim profilePlacementId = entityId
            entityId += 1

            ' Extrusion solid
            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{circleProfileId},#{profilePlacementId},#11,{cylLength.ToString("F6", CultureInfo.InvariantCulture)});")
            Dim solidId = entityId
            entityId += 1

            ' Shape representation
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeRepId = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepId}));")
            Dim productShapeId = entityId
            entityId += 1

            ' Create IfcBuildingElementProxy for grout body
            Dim proxyId = entityId
            ' Quotes in the name are doubled to keep the STEP string valid, and a Nothing name
            ' becomes empty; #4 fills the owner-history slot of the IFC root entity. The proxy
            ' links the placement and the shape, and its number is returned for later
            ' relationships.
            content.AppendLine($"#{proxyId}= IFCBUILDINGELEMENTPROXY('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}_Grout','Support Element Grouted Body',$,#{localPlacementId},#{productShapeId},$,.NOTDEFINED.);")
            entityId += 1

            Return proxyId
        End Function

        ''' <summary>
        ''' Creates container assembly for support element (IfcPile) with placement but without geometry
        ''' Enables property sets and type assignment for BIM coordination
        ''' </summary>
        Private Shared Function CreateSupportElementPileAssembly(
    ByRef supportElement As SupportElement,
    ByRef content As StringBuilder,
    ByRef entityId As Integer,
    ByRef storeyPlacementId As Integer,
    ByRef startX As Double,
    ByRef startY As Double,
    ByRef startZ As Double) As Integer

            ' Create point and direction for local placement (using start position)
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({startX.ToString("F6", CultureInfo.InvariantCulture)},{startY.ToString("F6", CultureInfo.InvariantCulture)},{startZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim axisLocationId = entityId
            entityId += 1

            ' No direction is computed here: the placement uses #11 and #12, so the pile frame is
            ' not turned to follow the element, unlike the grout and segment placements.
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{axisLocationId},#11,#12);")
            Dim placement2DId = entityId
            entityId += 1

            ' Create local placement for the pile
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{placement2DId});")
            ' The pile is placed relative to the storey placement, so startX, startY and startZ
            ' are storey-relative.
            Dim pilePlacementId = entityId
            entityId += 1

            ' Create IfcPile (no geometry)
            Dim pileId = entityId
            ' Representation is $, so the pile carries no geometry; the two .NOTDEFINED. values
            ' fill the predefined-type and construction-type slots of IfcPile.
            content.AppendLine($"#{pileId}= IFCPILE('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}','Support Element Pile',$,#{pilePlacementId},$,$,.NOTDEFINED.,.NOTDEFINED.);")
            entityId += 1

            Return pileId
        End Function

        ''' <summary>
        ''' Creates regular (non-tapered) pile segment geometry and element using IfcExtrudedAreaSolid
        ''' </summary>
        Private Shared Function CreateSupportElementPileSegmentRegular(
    ByRef supportElement As SupportElement,
    ByRef section As Lsection,
    ByRef P3 As Project3D_Deep,
    ByRef content As StringBuilder,
    ByRef entityId As Integer,
    ByRef contextId As Integer,
    ByRef parentPileId As Integer,
    ByRef startX As Double,
    ByRef startY As Double,
    ByRef startZ As Double,
    ByRef endX As Double,
    ByRef endY As Double,
    ByRef endZ As Double,
    ByRef dirX As Double,
    ByRef dirY As Double,
    ByRef dirZ As Double,
    ByRef convDX As Double,
    ByRef segmentIndex As Integer) As Integer

            ' Get section geometry (regular piles have no taper within segment)
            Dim sec As Object = P3.NonHelicalSections(section.NonHelicalIndex)
            ' The section is looked up by its NonHelicalIndex in the project's list. A
            ' non-positive profile number ends the method with 0 before it writes any entity, so
            ' callers must check for 0.
            Dim profileId = GetOrCreatePileSectionProfile(sec, convDX)
            If profileId <= 0 Then Return 0

            ' Calculate segment length
            Dim segmentLength = Math.Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2 + (endZ - startZ) ^ 2)

            ' Create segment-specific placement
            Dim pointX = startX
            ' Extrusion depth is the start-to-end distance, but the axis comes from the caller's
            ' dirX, dirY and dirZ, not from these points. The solid only ends at the end point
            ' when the caller passes the unit vector from start to end.
            Dim pointY = startY
            Dim pointZ = startZ
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({pointX.ToString("F6", CultureInfo.InvariantCulture)},{pointY.ToString("F6", CultureInfo.InvariantCulture)},{pointZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim axisLocationId = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F6", CultureInfo.InvariantCulture)},{dirY.ToString("F6", CultureInfo.InvariantCulture)},{dirZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim axisDirectionId = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{axisLocationId},#{axisDirectionId},#12);")
            Dim placement2DId = entityId
            entityId += 1

            ' Create local placement for this segment
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT($,#{placement2DId});")
            ' With $ as relative placement the segment sits in the world frame, so start
            ' coordinates here must be absolute, unlike the grout and pile placements which hang
            ' off a parent.
            Dim segmentPlacementId = entityId
            entityId += 1

            ' Create extrusion placement within segment coordinate system
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim extrudedPointId = entityId
            entityId += 1

            ' Placement at the origin of the segment frame; the solid runs along #11 for
            ' segmentLength, and the segment placement turns it onto the given direction.
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{extrudedPointId},#11,#12);")
            Dim extrudedPlacementId = entityId
            entityId += 1

            ' Create IfcExtrudedAreaSolid for this segment (regular - no taper)
            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{extrudedPlacementId},#11,{segmentLength.ToString("F6", CultureInfo.InvariantCulture)});")
            Dim solidId = entityId
            entityId += 1

            ' Create IfcShapeRepresentation for this segment
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeId = entityId
            entityId += 1

            ' Create IfcProductDefinitionShape for this segment
            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeId}));")
            Dim productShapeId = entityId
            entityId += 1

            ' Create IfcBuildingElementProxy for this segment (proper subcomponent)
            Dim segmentProxyId = entityId
            ' The name is the escaped element name plus _Segment_ and segmentIndex, for example
            ' Pile1_Segment_2, so each segment of one element gets its own name; the proxy's
            ' number is returned.
            content.AppendLine($"#{segmentProxyId}= IFCBUILDINGELEMENTPROXY('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}_Segment_{segmentIndex}','Support Element Pile Segment',$,#{segmentPlacementId},#{productShapeId},$,.NOTDEFINED.);")
            entityId += 1

            Return segmentProxyId
        End Function

        ''' <summary>
        ''' Creates tapered pile segment geometry and element using IfcExtrudedAreaSolidTapered
        ''' NOTE: Tapered pile support not yet fully implemented - creates regular segment for now
        ''' </summary>
        Private Shared Function CreateSupportElementPileSegmentTapered(
    ByRef supportElement As SupportElement,
    ByRef section As Lsection,
    ByRef P3 As Project3D_Deep,
    ByRef content As StringBuilder,
    ByRef entityId As Integer,
    ByRef contextId As Integer,
    ByRef parentPileId As Integer,
    ByRef startX As Double,
    ByRef startY As Double,
    ByRef startZ As Double,
    ByRef endX As Double,
    ByRef endY As Double,
    ByRef endZ As Double,
    ByRef dirX As Double,
    ByRef dirY As Double,
    ByRef dirZ As Double,
    ByRef convDX As Double,
    ByRef segmentIndex As Integer) As Integer

            ' For now, create as regular segment
            Console.WriteLine($"Warning: Tapered pile segment {segmentIndex} for {supportElement.Name} created as regular segment. IfcExtrudedAreaSolidTapered not yet implemented.")

            ' Writes a console warning and forwards every argument to the regular builder, so
            ' output and return value, including 0 when no profile is found, are the same.
            ' entityId passes on ByRef, so its advance reaches this method's caller.
            Return CreateSupportElementPileSegmentRegular(
        supportElement, section, P3, content, entityId, contextId, parentPileId,
        startX, startY, startZ, endX, endY, endZ, dirX, dirY, dirZ, convDX, segmentIndex)
        End Function

        ''' <summary>
        ''' Gets global steel material ID with validation
        ''' </summary>
        Private Shared Function GetGlobalSteelMaterialId(materialIndex As Integer) As Integer
            ' Bounds check against the shared SteelMaterialIDS list. An out-of-range index,
            ' including the -1 default of the material info classes, logs a warning and returns 0,
            ' so callers should treat 0 as no material.
            If materialIndex >= 0 AndAlso materialIndex < SteelMaterialIDS.Count Then
                Return SteelMaterialIDS(materialIndex)
            Else
                Console.WriteLine($"Warning: Steel material index {materialIndex} not found in global material list")
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Gets global concrete material ID with validation
        ''' </summary>
        Private Shared Function GetGlobalConcreteMaterialId(materialIndex As Integer) As Integer
            ' Same rule for ConcreteMaterialIDS: with three ids, index 2 returns the third one,
            ' while index 3 or -1 returns 0 with a warning.
            If materialIndex >= 0 AndAlso materialIndex < ConcreteMaterialIDS.Count Then
                Return ConcreteMaterialIDS(materialIndex)
            Else
                Console.WriteLine($"Warning: Concrete material index {materialIndex} not found in global material list")
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Material indices per wall section; -1 in any of the three means no material of that
        ''' kind, and such an index gets 0 from the lookup functions above.
        ''' </summary>
        Private Class WallSectionMaterialInfo
            Public WallSectionId As Integer
            Public SteelMatIndex As Integer = -1
            Public ConcreteMatIndex As Integer = -1
            Public TimberMatIndex As Integer = -1
            Public WallSectionName As String
            Public WallSectionType As WallSectionMaterialType
        End Class

        ''' <summary>
        ''' Unlike the wall-section record, every field is set through the constructor and the
        ''' material indices have no -1 default.
        ''' </summary>
        Private Class AnchorMaterialInfo
            Public AnchorId As Integer
            Public RebarMaterialIndex As Integer
            Public ConcreteMaterialIndex As Integer
            Public AnchorName As String

            Public Sub New(anchorId As Integer, rebarIndex As Integer, concreteIndex As Integer, name As String)
                Me.AnchorId = anchorId
                Me.RebarMaterialIndex = rebarIndex
                Me.ConcreteMaterialIndex = concreteIndex
                Me.AnchorName = name
            End Sub
        End Class

        ''' <summary>
        ''' The defaults leave ElementId 0, no construction stage and no removal stage until a
        ''' caller fills them in.
        ''' </summary>
        Public Class ElementStageAssignment
            Public ElementId As Integer = 0 ' The IFC entity ID
            Public ConstructionStage As Integer = -1 ' When element becomes active (0-based)
            Public RemovalStage As Integer = -1 ' When element becomes deactivated (-1 = never)
            Public ElementTag As String = "" ' Element name/tag for reference
        End Class
        ''' <summary>
        ''' Lagging record tied to a wall perimeter and segment; its indices default to -1, its
        ''' material indices follow the same -1 convention as the wall-section record, and all
        ''' offsets start at 0.
        ''' </summary>
        Public Class LaggingBIM
            Public LaggingItemID As Integer = -1
            Public TAG As String = ""
            Public WallPerimeterIndex As Integer = -1
            Public WallSegmentIndex As Integer = -1
            Public n As New List(Of NODE)
            Public wsec As Integer = 0
            Public lagSecIndex As Integer = 0
            Public t As Double = 0.1
            Public TimberMatIndex As Integer = -1
            Public ConcMatIndex As Integer = -1
            Public SteeMatIndex As Integer = -1
            Public ActivateFirst As Integer = 0
            Public RemovalStage As Integer = -1
            Public OffsetY As Double = 0
            Public OffsetX As Double = 0
            Public OffsetXstart As Double = 0
            Public OffsetXend As Double = 0
        End Class

        ''' <summary>
        ''' Every field is set through the constructor; MaterialType is a plain string chosen by the
        ''' caller, not an enum like WallSectionType.
        ''' </summary>
        Public Class SupportElementMaterialInfo
            Public ElementId As Integer
            Public SteelMatIndex As Integer
            Public ConcreteMatIndex As Integer
            Public ElementName As String
            Public MaterialType As String

            Public Sub New(elementId As Integer, steelIndex As Integer, concreteIndex As Integer, name As String, matType As String)
                Me.ElementId = elementId
                Me.SteelMatIndex = steelIndex
                Me.ConcreteMatIndex = concreteIndex
                Me.ElementName = name
                Me.MaterialType = matType
            End Sub
        End Class

    End Class

End Module
End Namespace
