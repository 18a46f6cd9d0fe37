' Writes IFC STEP entity lines for a DeepEX 3D slab, including its cuts and its reinforcement
' property set, and for a construction-stage work schedule. It also keeps the per-element stage
' records that the schedule's task assignments read. Every writer takes the shared entityId ByRef,
' writes each entity under the current value and then increments it. Ids therefore stay sequential
' and unique only while all writers share one counter and the caller keeps the value it gets back.
' Slab export stores its stage record as a side effect, so element geometry has to be exported
' before ExportConstructionStages. ClearAllStageAssignments belongs before a new export because
' the Store methods only append.
Imports System.Text
Imports System.Globalization
Imports DEEPEX2014.MOD_Slabs3D
Imports Networker

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM



        ' ========================================
        ' STAGING DATA STORAGE
        ' ========================================

        ' Storage for staging data during export process

#Region "IFC Slab Support"


        ' ========================================
        ' MAIN SINGLE SLAB EXPORT METHOD
        ' ========================================

        ''' <summary>
        ''' Generates IFC entities for a single Slab3D element
        ''' </summary>
        Public Shared Function ExportSingleSlab3D(ByRef slab3D As Slab3D, ByRef P3 As Project3D_Deep,
                                                   ByRef slabIndex As Integer, ByRef entityId As Integer,
                                                    ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef slabId As Integer, ByRef convL As Double, ByRef convDX As Double) As String

            ' Entities are appended here and returned as text, and entityId is the only id source,
            ' so the caller's counter ends one past the last entity. For example, starting at 100
            ' with four perimeter nodes, no cuts and no reinforcement: points take 100-103,
            ' polyline 104, profile 105, placement parts 106-108, solid 109, shape representation
            ' 110, product shape 111, origin placement 112-113, local placement 114 and slab 115,
            ' and entityId ends at 116.
            Dim result As New StringBuilder()
            ' slabId stays 0 on both early returns, which give an empty string and write nothing;
            ' StoreSlabStageAssignmentAuto's slabId > 0 check treats 0 as not exported.
            slabId = 0 ' Initialize output parameter
            ' Get the perimeter for this slab
            Dim perimeter As Perimeter3D = slab3D.ReturnDrawPerimeter(P3)

            ' With no perimeter nothing is written and entityId is unchanged.
            If perimeter Is Nothing Then
                Return ""
            End If

            ' Get plan nodes for the perimeter
            Dim perimeterNodes As List(Of NODE) = perimeter.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)

            ' Fewer than three plan nodes cannot bound an area, so the slab is skipped the same
            ' way.
            If perimeterNodes Is Nothing OrElse perimeterNodes.Count < 3 Then
                Return ""
            End If

            ' Get slab elevations from construction stages
            Dim slabTopElevation As Double = slab3D.GetTopElevation(P3.Surfaces3D, P3.DesignSections, P3) * convL
            ' Both elevations are scaled by convL before they are subtracted, so the thickness and
            ' the 0.001 threshold below are in output units.
            Dim slabBottomElevation As Double = slab3D.GetBottomElevation(P3.Surfaces3D, P3.DesignSections, P3) * convL

            ' Calculate slab thickness
            Dim slabThickness As Double = slabTopElevation - slabBottomElevation
            ' Equal elevations, or a top below the bottom, fall under the threshold; the slab then
            ' gets a thickness of 0.1 upward from its bottom, so top = bottom = -5.0 gives
            ' thickness 0.1 and top -4.9.
            If slabThickness < 0.001 Then
                ' Default minimal thickness if elevations are the same
                slabThickness = 0.1
                slabTopElevation = slabBottomElevation + slabThickness
            End If

            ' SL_Index selects the concrete section that supplies the description name, the
            ' material indices and the reinforcement data used after the geometry.
            Dim section As ConcreteSection = P3.Slabs(slab3D.SL_Index)

            ' Create cartesian points for the perimeter boundary
            Dim pointIds As New List(Of Integer)

            ' Each plan node becomes a 2D point with X and Y scaled by convL and written to six
            ' decimals in invariant culture, so the STEP text always uses a dot as decimal
            ' separator.
            For Each node In perimeterNodes
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({(node.X * convL).ToString("F6", CultureInfo.InvariantCulture)},{(node.Y * convL).ToString("F6", CultureInfo.InvariantCulture)}));")
                pointIds.Add(entityId)
                entityId += 1
            Next

            ' Close the perimeter by adding the first point again
            pointIds.Add(pointIds(0))

            ' Create polyline for the footprint
            Dim polylinePointsStr As String = String.Join(",", pointIds.Select(Function(id) $"#{id}"))
            ' The closing entry repeats the first point's reference instead of writing a new
            ' point, so four nodes give a polyline of five references: #100 to #103, then #100
            ' again.
            result.AppendLine($"#{entityId}= IFCPOLYLINE(({polylinePointsStr}));")
            Dim polylineId As Integer = entityId
            entityId += 1

            ' Create arbitrary closed profile from the footprint boundary
            result.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{slab3D.Name?.Replace("'", "''")}_Profile',#{polylineId});")
            Dim profileId As Integer = entityId
            entityId += 1

            ' Create placement at bottom elevation of slab
            result.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{slabBottomElevation.ToString("F6", CultureInfo.InvariantCulture)}));") ' Bottom of slab
            Dim placementPointId As Integer = entityId
            entityId += 1

            ' This one Z direction serves both as the axis of the placement and as the extrusion
            ' direction of the solid below.
            result.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));") ' Z-axis direction
            Dim directionId As Integer = entityId
            entityId += 1

            ' The placement lifts the 2D profile to the slab bottom elevation; #12 fills the
            ' reference-direction slot and is not written by this method.
            result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{placementPointId},#{directionId},#12);")
            Dim placementId As Integer = entityId
            entityId += 1

            ' Create extruded solid
            result.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{placementId},#{directionId},{slabThickness.ToString("F6", CultureInfo.InvariantCulture)});")
            ' The solid rises slabThickness along +Z from the placement, so it spans from the
            ' bottom elevation to the top elevation.
            Dim solidId As Integer = entityId
            entityId += 1

            ' Handle cuts if any
            Dim finalSolidId As Integer = solidId

            ' Cuts are subtracted one after another; ApplySlabCuts writes into the same builder,
            ' advances entityId and returns the id of the last clipping result, which replaces the
            ' plain solid as the body.
            If slab3D.Cuts IsNot Nothing AndAlso slab3D.Cuts.Count > 0 Then
                ' Create boolean operations for openings
                finalSolidId = ApplySlabCuts(slab3D.Cuts, solidId, slabBottomElevation, slabThickness, entityId, result, convL)
            End If

            ' Create shape representation
            Dim representationIdentifier As String = If(slab3D.Cuts IsNot Nothing AndAlso slab3D.Cuts.Count > 0, "Clipping", "SweptSolid")
            ' The representation wraps a single item, either the plain solid or the end of the
            ' clipping chain; contextId must be the caller's geometric context entity.
            result.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','{representationIdentifier}',(#{finalSolidId}));")
            Dim shapeRepId As Integer = entityId
            entityId += 1

            ' Create product definition shape
            result.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepId}));")
            Dim productShapeId As Integer = entityId
            entityId += 1

            ' Create local placement (relative to building storey)
            Dim slabPlacementAxisId As Integer = AppendOriginAxisPlacement(result, entityId)
            ' The slab sits at the storey's own origin with default axes, so its real position
            ' comes only from the profile coordinates and from the bottom-elevation placement of
            ' the solid.
            result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{slabPlacementAxisId});")
            Dim slabPlacementId As Integer = entityId
            entityId += 1

            ' Create IfcSlab
            Dim slabGuid As String = GenerateIFCGUID()
            ' An empty or Nothing name falls back to Slab_ plus slabIndex, for example Slab_3; the
            ' chosen name is also the tag stored with the stage and material records.
            Dim slabName As String = If(String.IsNullOrEmpty(slab3D.Name), $"Slab_{slabIndex}", slab3D.Name)
            Dim slabDescription As String = $"DeepEX 3D Slab - {section.Name}"

            ' Single quotes in the name and description are doubled to suit STEP strings; the slab
            ' is typed .FLOOR. and gets a fresh GUID on every call.
            result.AppendLine($"#{entityId}= IFCSLAB('{slabGuid}',#4,'{slabName.Replace("'", "''")}','{slabDescription.Replace("'", "''")}',$,#{slabPlacementId},#{productShapeId},$,.FLOOR.);")
            ' slabId is set only here, once every entity the slab references already has an id.
            slabId = entityId
            entityId += 1
            'Store stage assignments for this slab
            Dim firstActiveStage As Integer = slab3D.GetFirstActiveStage(P3.MaxNumberOfStages)
            Dim firstDeactivatedStage As Integer = slab3D.GetFirstDeactivatedStage(P3.MaxNumberOfStages)
            ' A slab with no active stage gets no stage record and so gets no stage task
            ' assignment; the material association below is stored either way.
            If firstActiveStage >= 0 Then
                StoreSlabStageAssignment(slabId, firstActiveStage, firstDeactivatedStage, slabName)
            End If
            StoreSlabs3DMaterialAssociation(slabId, section.ConcMatIndex, section.RebarMatIndex, slabName)
            ' Reinforcement entities come after the slab because their property relation must
            ' reference slabId.
            If section.ReinforcementIsDefined Then
                ' Create descriptive property set for slab reinforcement
                result.Append(CreateDescriptiveSlabReinforcementProperties(section, slabId, entityId))
            End If


            Return result.ToString()
        End Function

        ''' <summary>
        ''' Writes a point at (0,0,0) and an IFCAXIS2PLACEMENT3D on it with default axes, and
        ''' returns the axis placement's id, for an IFCLOCALPLACEMENT at its parent's origin.
        ''' entityId ends one past the axis placement.
        ''' </summary>
        Private Shared Function AppendOriginAxisPlacement(output As StringBuilder, ByRef entityId As Integer) As Integer
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim originId As Integer = entityId : entityId += 1
            ' Leaving the axis and reference direction as $ keeps the IFC defaults, so this
            ' placement adds no rotation or offset.
            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{originId},$,$);")
            Dim axisId As Integer = entityId : entityId += 1
            Return axisId
        End Function

        ''' <summary>
        ''' Builds Pset_SlabReinforcement for one slab from its section, relates it to slabId,
        ''' returns the lines and advances the shared entityId. Four properties are always written.
        ''' Each reinforcement side adds three more only when its used sets total more than zero
        ''' bars.
        ''' </summary>
        Private Shared Function CreateDescriptiveSlabReinforcementProperties(ByRef slabSection As ConcreteSection,
                                                                    ByRef slabId As Integer, ByRef entityId As Integer) As String

            Dim result As New StringBuilder()
            Dim propertyIds As New List(Of Integer)

            ' Reinforcement indicator
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ReinforcementIsDefined',$,IFCBOOLEAN({If(slabSection.ReinforcementIsDefined, ".T.", ".F.")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Material indices
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ConcreteMatIndex',$,IFCINTEGER({slabSection.ConcMatIndex}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RebarMatIndex',$,IFCINTEGER({slabSection.RebarMatIndex}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Slab dimensions
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SlabThickness',$,IFCREAL({slabSection.H.ToString(CultureInfo.InvariantCulture)}),$);")
            ' SlabThickness here is the section's H as stored; it is not scaled by convL and is
            ' not the elevation-derived thickness used for the geometry.
            propertyIds.Add(entityId)
            entityId += 1

            ' Top reinforcement summary
            If slabSection.RStop IsNot Nothing Then
                Dim topRebarCount As Integer = 0
                Dim topTotalArea As Double = 0
                Dim topRebarDetails As New List(Of String)

                ' Only sets with Use set count. Their bar counts and Ast areas are summed, and
                ' each adds a Name(Nbars) entry; two used sets of 5 and 3 bars give TopRebarCount
                ' 8 and two entries joined by a comma and a space.
                For i As Integer = 0 To slabSection.RStop.Length - 1
                    Dim rebarSet As ReinforcementSet = slabSection.RStop(i)
                    If rebarSet.Use Then
                        topRebarCount = CInt(topRebarCount + rebarSet.N)
                        topTotalArea += rebarSet.Ast
                        topRebarDetails.Add($"{rebarSet.R.Name}({rebarSet.N}bars)")
                    End If
                Next

                ' If no used set has bars, none of the three top properties is written.
                If topRebarCount > 0 Then
                    result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TopRebarCount',$,IFCINTEGER({topRebarCount}),$);")
                    propertyIds.Add(entityId)
                    entityId += 1

                    result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TopRebarTotalArea',$,IFCREAL({topTotalArea.ToString(CultureInfo.InvariantCulture)}),$);")
                    propertyIds.Add(entityId)
                    entityId += 1

                    result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TopRebarDetails',$,IFCTEXT('{String.Join(", ", topRebarDetails)}'),$);")
                    propertyIds.Add(entityId)
                    entityId += 1
                End If
            End If

            ' Bottom reinforcement summary
            If slabSection.RSbot IsNot Nothing Then
                Dim botRebarCount As Integer = 0
                Dim botTotalArea As Double = 0
                Dim botRebarDetails As New List(Of String)

                ' Same summary as the top side, built from RSbot and written under Bottom-prefixed
                ' property names.
                For i As Integer = 0 To slabSection.RSbot.Length - 1
                    Dim rebarSet As ReinforcementSet = slabSection.RSbot(i)
                    If rebarSet.Use Then
                        botRebarCount = CInt(botRebarCount + rebarSet.N)
                        botTotalArea += rebarSet.Ast
                        botRebarDetails.Add($"{rebarSet.R.Name}({rebarSet.N}bars)")
                    End If
                Next

                If botRebarCount > 0 Then
                    result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BottomRebarCount',$,IFCINTEGER({botRebarCount}),$);")
                    propertyIds.Add(entityId)
                    entityId += 1

                    result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BottomRebarTotalArea',$,IFCREAL({botTotalArea.ToString(CultureInfo.InvariantCulture)}),$);")
                    propertyIds.Add(entityId)
                    entityId += 1

                    result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BottomRebarDetails',$,IFCTEXT('{String.Join(", ", botRebarDetails)}'),$);")
                    propertyIds.Add(entityId)
                    entityId += 1
                End If
            End If

            ' Create comprehensive property set
            If propertyIds.Count > 0 Then
                ' The property set lists every property id gathered above, in the order they were
                ' written.
                result.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_SlabReinforcement','DeepEX Slab Reinforcement Properties',({String.Join(",", propertyIds.Select(Function(id) $"#{id}"))}));")
                Dim reinforcementPsetId As Integer = entityId
                entityId += 1

                ' The relation binds the property set to the single slab entity slabId.
                result.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Slab Reinforcement Properties','Defines slab reinforcement properties',(#{slabId}),#{reinforcementPsetId});")
                entityId += 1
            End If

            Return result.ToString()
        End Function
        ''' <summary>
        ''' Subtracts each cut's prism from the slab solid in list order and returns the id of the
        ''' final solid, or baseSolidId unchanged if no cut is usable. For cuts C1 and C2 on solid S
        ''' it writes R1 = S minus C1 and R2 = R1 minus C2, and returns R2.
        ''' </summary>
        Private Shared Function ApplySlabCuts(ByRef cuts As List(Of SectionForExtraction),
                                       ByRef baseSolidId As Integer, ByRef bottomElevation As Double, ByRef slabThickness As Double,
                                       ByRef entityId As Integer, ByRef output As StringBuilder, ByRef convL As Double) As Integer

            Dim currentSolidId As Integer = baseSolidId

            For i As Integer = 0 To cuts.Count - 1
                Try
                    Dim cut As SectionForExtraction = cuts(i)

                    ' A cut whose outer perimeter is missing or has fewer than three points is
                    ' skipped before anything is written; its index still counts toward the Cut_i
                    ' default names.
                    If cut.outer Is Nothing OrElse cut.outer.PER Is Nothing OrElse cut.outer.PER.PT Is Nothing OrElse cut.outer.PER.PT.Count < 3 Then
                        Continue For
                    End If

                    ' Create boundary for the cut
                    Dim cutPointIds As New List(Of Integer)

                    ' Cut points are taken directly from PER.PT and scaled by convL like the slab
                    ' outline, without the plan-node lookup the slab perimeter uses.
                    For Each node In cut.outer.PER.PT
                        output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({(node.X * convL).ToString("F6", CultureInfo.InvariantCulture)},{(node.Y * convL).ToString("F6", CultureInfo.InvariantCulture)}));")
                        cutPointIds.Add(entityId)
                        entityId += 1
                    Next

                    ' Close the perimeter by adding the first point again
                    cutPointIds.Add(cutPointIds(0))

                    ' Create polyline for the cut
                    Dim cutPolylinePointsStr As String = String.Join(",", cutPointIds.Select(Function(id) $"#{id}"))
                    output.AppendLine($"#{entityId}= IFCPOLYLINE(({cutPolylinePointsStr}));")
                    Dim cutPolylineId As Integer = entityId
                    entityId += 1

                    ' Create arbitrary closed profile from the cut boundary
                    Dim cutName As String = If(String.IsNullOrEmpty(cut.Name), $"Cut_{i}", cut.Name)
                    output.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{cutName}',#{cutPolylineId});")
                    Dim cutProfileId As Integer = entityId
                    entityId += 1

                    ' Create placement for cut (extend slightly beyond slab thickness to ensure clean cut)
                    Dim cutHeight As Double = slabThickness + 0.2 ' Extend beyond slab thickness
                    ' The cut starts 0.1 below the slab bottom and is 0.2 taller than the slab, so
                    ' it reaches 0.1 past each face. For example, bottom -5.0 and thickness 0.3
                    ' give a cut from -5.1 to -4.6 around a slab from -5.0 to -4.7. These margins
                    ' are in output units and are not scaled by convL.
                    Dim cutBottomElevation As Double = bottomElevation - 0.1 ' Start below slab bottom

                    output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{cutBottomElevation.ToString("F6", CultureInfo.InvariantCulture)}));") ' Bottom of cut
                    Dim cutPlacementPointId As Integer = entityId
                    entityId += 1

                    output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));") ' Z-axis direction
                    Dim cutDirectionId As Integer = entityId
                    entityId += 1

                    output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPlacementPointId},#{cutDirectionId},#12);")
                    Dim cutPlacementId As Integer = entityId
                    entityId += 1

                    ' Create extruded solid for cut
                    output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{cutProfileId},#{cutPlacementId},#{cutDirectionId},{cutHeight.ToString("F6", CultureInfo.InvariantCulture)});")
                    Dim cutSolidId As Integer = entityId
                    entityId += 1

                    ' Create boolean difference operation
                    output.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{cutSolidId});")
                    ' Each clipping result becomes the first operand of the next one, so all cuts
                    ' chain onto a single solid.
                    currentSolidId = entityId
                    entityId += 1

                Catch ex As Exception
                    ' A cut that throws is logged to the console and skipped. entityId has already
                    ' moved past anything it wrote, so later ids stay unique, and the chain keeps
                    ' the last good solid.
                    Console.WriteLine($"Error processing slab cut {i}: {ex.Message}")
                End Try
            Next

            Return currentSolidId
        End Function

#End Region
#Region "Enhanced 3D Element Staging Information for IFC"


        ' ========================================
        ' STORAGE MANAGEMENT
        ' ========================================

        Public Shared Sub ClearStrutStageAssignments()
            StrutStageAssignments.Clear()
        End Sub

        Public Shared Sub ClearAnchorStageAssignments()
            AnchorStageAssignments.Clear()
        End Sub
        Public Shared Sub ClearWaleStageAssignments()
            WaleStageAssignments.Clear()
        End Sub
        Public Shared Sub ClearSlabStageAssignments()
            SlabStageAssignments.Clear()
        End Sub
        Public Shared Sub ClearWallStageAssignments()
            WallStageAssignments.Clear()
        End Sub
        Public Shared Sub ClearLaggingStageAssignments()
            LaggingStageAssignments.Clear()
        End Sub

        ''' <summary>
        ''' The Store methods only append to these shared lists, so without this call, records from
        ''' an earlier export stay in them and feed the next schedule.
        ''' </summary>
        Public Shared Sub ClearAllStageAssignments()
            ClearStrutStageAssignments()
            ClearAnchorStageAssignments()
            ClearWaleStageAssignments()
            ClearSlabStageAssignments()
            ClearWallStageAssignments()
            ClearLaggingStageAssignments()
        End Sub
        ' ========================================
        ' STORAGE METHODS
        ' ========================================

        Public Shared Sub StoreStrutStageAssignment(strutId As Integer, constructionStage As Integer, removalStage As Integer, strutTag As String)

            ' Each record ties an exported element's entity id to its construction and removal
            ' stages, with a tag for naming; adding the same element twice gives two records.
            Dim assignment As New ElementStageAssignment()
            assignment.ElementId = strutId
            assignment.ConstructionStage = constructionStage
            assignment.RemovalStage = removalStage
            assignment.ElementTag = strutTag

            StrutStageAssignments.Add(assignment)

        End Sub
        Public Shared Sub StoreAnchorStageAssignment(anchorId As Integer, constructionStage As Integer, removalStage As Integer, anchorTag As String)

            Dim assignment As New ElementStageAssignment()
            assignment.ElementId = anchorId
            assignment.ConstructionStage = constructionStage
            assignment.RemovalStage = removalStage
            assignment.ElementTag = anchorTag

            AnchorStageAssignments.Add(assignment)

        End Sub

        Public Shared Sub StoreWaleStageAssignment(waleId As Integer, constructionStage As Integer, removalStage As Integer, waleTag As String)

            Dim assignment As New ElementStageAssignment()
            assignment.ElementId = waleId
            assignment.ConstructionStage = constructionStage
            assignment.RemovalStage = removalStage
            assignment.ElementTag = waleTag

            WaleStageAssignments.Add(assignment)

        End Sub
        Public Shared Sub StoreSlabStageAssignment(slabId As Integer, constructionStage As Integer, removalStage As Integer, slabTag As String)

            Dim assignment As New ElementStageAssignment()
            assignment.ElementId = slabId
            assignment.ConstructionStage = constructionStage
            assignment.RemovalStage = removalStage
            assignment.ElementTag = slabTag

            SlabStageAssignments.Add(assignment)

        End Sub

        Public Shared Sub StoreWallStageAssignment(wallId As Integer, constructionStage As Integer, removalStage As Integer, wallTag As String)

            Dim assignment As New ElementStageAssignment()
            assignment.ElementId = wallId
            assignment.ConstructionStage = constructionStage
            assignment.RemovalStage = removalStage
            assignment.ElementTag = wallTag

            WallStageAssignments.Add(assignment)

        End Sub


        ' ========================================
        ' QUICK ASSIGNMENT METHODS
        ' ========================================

        Public Shared Sub StoreStrutStageAssignmentAuto(strutId As Integer, strut3D As MOD_Struts3D.Strut3DD, maxStages As Integer)
            ' An id of 0 or less, or a negative first active stage, stores nothing; the first
            ' deactivated stage is stored exactly as returned.
            If strutId > 0 Then
                Dim act = strut3D.GetFirstActiveStage(maxStages)
                Dim deact = strut3D.GetFirstDeactivatedStage(maxStages)
                If act >= 0 Then
                    StoreStrutStageAssignment(strutId, act, deact, strut3D.Tag)
                End If
            End If
        End Sub
        Public Shared Sub StoreAnchorStageAssignmentAuto(anchorId As Integer, a3 As MOD_Anchors3D.Anchor3D, maxStages As Integer)
            If anchorId > 0 Then
                Dim act = a3.GetFirstActiveStage(maxStages)
                Dim deact = a3.GetFirstDeactivatedStage(maxStages)
                If act >= 0 Then
                    StoreAnchorStageAssignment(anchorId, act, deact, a3.Tag)
                End If
            End If
        End Sub
        Public Shared Sub StoreWaleStageAssignmentAuto(waleId As Integer, waleSegment As MOD_Wales3D.WaleSegment, maxStages As Integer)
            If waleId > 0 Then
                Dim act = waleSegment.GetFirstActiveStage(maxStages)
                Dim deact = waleSegment.GetFirstDeactivatedStage(maxStages)
                If act >= 0 Then
                    StoreWaleStageAssignment(waleId, act, deact, waleSegment.Tag)
                End If
            End If
        End Sub
        Public Shared Sub StoreSlabStageAssignmentAuto(slabId As Integer, slab3D As MOD_Slabs3D.Slab3D, maxStages As Integer)
            If slabId > 0 Then
                Dim act = slab3D.GetFirstActiveStage(maxStages)
                Dim deact = slab3D.GetFirstDeactivatedStage(maxStages)
                If act >= 0 Then
                    StoreSlabStageAssignment(slabId, act, deact, slab3D.Tag)
                End If
            End If
        End Sub


        ''' <summary>
        ''' Unlike the other Auto methods, the wall tag comes from the caller rather than from the
        ''' segment.
        ''' </summary>
        Public Shared Sub StoreWallStageAssignmentAuto(wallId As Integer, wallSegment As MOD_WallPerimeters.WallSegment, maxStages As Integer, wallTag As String)
            If wallId > 0 Then
                Dim act = wallSegment.GetFirstActiveStage(maxStages)
                Dim deact = wallSegment.GetFirstDeactivatedStage(maxStages)
                If act >= 0 Then
                    StoreWallStageAssignment(wallId, act, deact, wallTag)
                End If
            End If
        End Sub

        ''' <summary>
        ''' The parameters are ByRef but only read, and there is no id or stage check as in the Auto
        ''' methods, so every call adds a record.
        ''' </summary>
        Public Shared Sub StoreLaggingStageAssignment(ByRef laggingID As Integer,
                                                     ByRef ConstructionStage As Integer,
                                                     ByRef removalStage As Integer,
                                                     ByRef laggingTag As String)
            Dim assignment As New ElementStageAssignment()
            assignment.ElementId = laggingID
            assignment.ConstructionStage = ConstructionStage
            assignment.RemovalStage = removalStage
            assignment.ElementTag = laggingTag
            LaggingStageAssignments.Add(assignment)
        End Sub


        ' ========================================
        ' CONSTRUCTION STAGES EXPORT
        ' ========================================

        Public Shared Function ExportConstructionStages(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String
            ' Entities are written in dependency order: schedule, root task, one task per stage,
            ' then nesting, schedule assignment, stage sequences and element-to-task assignments,
            ' all on the shared entityId counter.
            Dim result As New StringBuilder()

            ' Get stages from project with validation
            Dim stages As Integer = P3.MaxNumberOfStages()
            ' A negative stage count writes nothing, but zero still yields one stage task because
            ' the loop below is inclusive.
            If stages < 0 Then
                Return "" ' Return empty if no valid stages
            End If

            ' Create work schedule structure
            Dim workScheduleId As Integer = CreateWorkSchedule(entityId, result)

            ' Create summary task for all stages
            Dim summaryTaskId As Integer = CreateSummaryTask(entityId, result)

            ' Create individual stage tasks
            Dim stageTaskIds As New Dictionary(Of Integer, Integer)
            ' Stages run from 0 to stages inclusive, so stages = 3 gives four tasks, Stage_0 to
            ' Stage_3. The dictionary maps each stage number to its task entity id for the
            ' assignment writers.
            For stageNum As Integer = 0 To stages
                Dim stageTaskId As Integer = CreateStageTask(stageNum, entityId, result)
                stageTaskIds(stageNum) = stageTaskId
            Next

            ' Create task hierarchy and sequences
            CreateTaskHierarchy(summaryTaskId, stageTaskIds.Values.ToList(), entityId, result)
            ' Only the root task is assigned to the schedule; stage tasks reach the schedule
            ' through the nesting relation written just before.
            AssignTasksToWorkSchedule(workScheduleId, summaryTaskId, entityId, result)
            CreateTaskSequences(stageTaskIds, entityId, result)

            ' Create task element assignments for each element type
            CreateStrutTaskAssignments(stageTaskIds, entityId, result)
            CreateAnchorTaskAssignments(stageTaskIds, entityId, result)
            CreateWaleTaskAssignments(stageTaskIds, entityId, result)
            CreateSlabTaskAssignments(stageTaskIds, entityId, result)
            CreateWallTaskAssignments(stageTaskIds, entityId, result)
            CreateLaggingTaskAssignments(stageTaskIds, entityId, result)
            CreateExcavationTaskAssignments(stageTaskIds, entityId, result)

            Return result.ToString()
        End Function

        ' Create the work schedule
        Private Shared Function CreateWorkSchedule(ByRef entityId As Integer, ByRef output As StringBuilder) As Integer
            Dim workScheduleGuid As String = GenerateIFCGUID()

            ' Create IFCWORKSCHEDULE
            Dim creationDate As String = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
            ' The same local timestamp fills both the creation-date and the start-time slots, so
            ' output differs between runs, as the GUIDs also do.
            output.AppendLine($"#{entityId}= IFCWORKSCHEDULE('{workScheduleGuid}',#4,'DeepEX Construction Schedule','Construction staging schedule for DeepEX project',$,$,'{creationDate}',$,$,$,$,'{creationDate}',$,.NOTDEFINED.);")

            Dim workScheduleId As Integer = entityId
            entityId += 1

            Return workScheduleId
        End Function


        ' Create the summary task
        Private Shared Function CreateSummaryTask(ByRef entityId As Integer, ByRef output As StringBuilder) As Integer
            Dim summaryTaskGuid As String = GenerateIFCGUID()

            output.AppendLine($"#{entityId}= IFCTASK('{summaryTaskGuid}',#4,'Construction Sequence','Root task for all construction stages',$,$,$,$,$,.F.,$,$,.NOTDEFINED.);")

            Dim summaryTaskId As Integer = entityId
            entityId += 1

            Return summaryTaskId
        End Function


        ''' <summary>
        ''' Writes two entities per stage: an IFCTASKTIME with every attribute unset, then the task
        ''' that references it. The stage number goes into the task's identification as text, for
        ''' example '2' for Stage_2.
        ''' </summary>
        Private Shared Function CreateStageTask(ByVal stageNumber As Integer, ByRef entityId As Integer, ByRef output As StringBuilder) As Integer
            Dim stageTaskGuid As String = GenerateIFCGUID()
            Dim stageName As String = $"Stage_{stageNumber}"
            Dim stageDescription As String = $"Construction stage {stageNumber}"

            ' Create IfcTaskTime for construction duration
            output.AppendLine($"#{entityId}= IFCTASKTIME($,$,$,$,$,$,$,$,$,$,$,$,$,$,$,$,$,$,$,$);")
            Dim taskTimeId As Integer = entityId
            entityId += 1

            ' Create individual stage task with construction phase
            output.AppendLine($"#{entityId}= IFCTASK('{stageTaskGuid}',#4,'{stageName}','{stageDescription}',$,'{stageNumber}',$,$,$,.F.,$,#{taskTimeId},.CONSTRUCTION.);")
            Dim stageTaskId As Integer = entityId
            entityId += 1

            Return stageTaskId
        End Function


        ' ADD TASK HIERARCHY: Proper nesting relationship for IFC schedule
        Private Shared Sub CreateTaskHierarchy(ByVal summaryTaskId As Integer, ByVal stageTaskIds As List(Of Integer),
                                      ByRef entityId As Integer, ByRef output As StringBuilder)
            ' With no stage tasks, no nesting relation is written; ExportConstructionStages always
            ' passes at least one.
            If stageTaskIds.Count = 0 Then Return

            Dim nestsGuid As String = GenerateIFCGUID()
            Dim relatedTasksIds As String = String.Join(",", stageTaskIds.Select(Function(id) $"#{id}"))

            ' Create nests relationship using IFCRELNESTS
            output.AppendLine($"#{entityId}= IFCRELNESTS('{nestsGuid}',#4,'Stage Task Hierarchy','Nests all stage tasks under summary task',#{summaryTaskId},({relatedTasksIds}));")
            entityId += 1
        End Sub

        ' ASSIGN TASKS TO SCHEDULE: Link tasks to work schedule
        Private Shared Sub AssignTasksToWorkSchedule(ByVal workScheduleId As Integer, ByVal summaryTaskId As Integer,
                                            ByRef entityId As Integer, ByRef output As StringBuilder)
            Dim assignGuid As String = GenerateIFCGUID()

            output.AppendLine($"#{entityId}= IFCRELASSIGNSTOCONTROL('{assignGuid}',#4,'Schedule Assignment','Assigns summary task to work schedule',(#{summaryTaskId}),$,#{workScheduleId},$);")
            entityId += 1
        End Sub


        Private Shared Sub CreateTaskSequences(ByVal stageTaskIds As Dictionary(Of Integer, Integer),
                                       ByRef entityId As Integer, ByRef output As StringBuilder)
            ' Keys are sorted so each relation links a stage to the next higher one whatever the
            ' dictionary order. n stages give n-1 FINISH_START links, such as 0 to 1, 1 to 2 and 2
            ' to 3 for four stages, and a single stage gives none.
            Dim sortedStages As List(Of Integer) = stageTaskIds.Keys.OrderBy(Function(k) k).ToList()

            For i As Integer = 0 To sortedStages.Count - 2
                Dim currentStage As Integer = sortedStages(i)
                Dim nextStage As Integer = sortedStages(i + 1)

                Dim sequenceGuid As String = GenerateIFCGUID()

                output.AppendLine($"#{entityId}= IFCRELSEQUENCE('{sequenceGuid}',#4,'Stage Sequence',$,#{stageTaskIds(currentStage)},#{stageTaskIds(nextStage)},$,.FINISH_START.,$);")
                entityId += 1
            Next

        End Sub


#End Region

    End Class


End Module
End Namespace
