Imports System.Text.Json
Imports DEEPEX2014.ExportDeepEX3DtoJSONBIM.ElementStageAssignment
Imports DEEPEX2014.ExportDeepEX3DtoJSONBIM.ElementTypeClassifier
Imports DEEPEX2014.MOD_3D_GeoMesh3D_TopoMesh
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_Solids3D_NEW
Imports DEEPEX2014.MOD_Surfaces3D
Imports Envelope3D


Namespace DEEPEX2014


    Partial Module MOD_BIM_JSON_Export



        Partial Public Class ExportDeepEX3DtoJSONBIM

            ''' <summary>
            ''' Creates original ground surface as a simple extruded IFC solid
            ''' Uses clean boundary from groundNodes (already filtered to be inside project boundary)
            ''' </summary>
            Private Shared Function CreateOriginalGroundSolid(ByVal groundNodes As List(Of NODE), ByVal groundSurface As MOD_Surfaces3D.Surface3D,
                                                              ByRef globalEntityId As Integer, ByVal convL As Double,
                                                              ByRef ifcContent As Text.StringBuilder) As Integer

                ' Create points from the clean boundary (groundNodes)
                Dim pointIds As New List(Of String)

                ' Every entity written here takes the next id from globalEntityId. The counter is
                ' ByRef, so the caller's count moves on and ids stay unique across the whole file.
                For Each node In groundNodes
                    pointIds.Add($"#{globalEntityId}")
                    ' Points are 2D (X,Y) because the profile lies in the placement plane.
                    ' Coordinates are scaled by convL and written with six decimals.
                    ifcContent.AppendLine(FormattableString.Invariant($"#{globalEntityId}= IFCCARTESIANPOINT(({node.X * convL:F6},{node.Y * convL:F6}));"))
                    globalEntityId += 1
                Next

                ' Create polyline from points
                Dim firstPointId As Integer = globalEntityId - groundNodes.Count
                ' The first point is repeated at the end to close the loop, giving
                ' (#100,#101,#102,#103,#100). The node list should therefore not already repeat
                ' its first node.
                ifcContent.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointIds)},#{firstPointId}));")
                Dim polylineId As Integer = globalEntityId
                globalEntityId += 1

                ' Create arbitrary closed profile
                ifcContent.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'Natural_Ground_Profile',#{polylineId});")
                Dim profileId As Integer = globalEntityId
                globalEntityId += 1

                ' Create coordinate system for extrusion
                Dim bottomElevation As Double = -25 * convL
                Dim extrusionHeight As Double = 25 * convL

                ifcContent.AppendLine(FormattableString.Invariant($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{bottomElevation:F6}));"))
                Dim basePointId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
                Dim directionId As Integer = globalEntityId
                globalEntityId += 1

                ' The third argument is the placement's reference direction under the IFC schema.
                ' #12 must therefore be an IfcDirection already written elsewhere in the same
                ' file.
                ifcContent.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{basePointId},#{directionId},#12);")
                Dim coordSystemId As Integer = globalEntityId
                globalEntityId += 1

                ' Create simple extruded solid
                ifcContent.AppendLine(FormattableString.Invariant($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{coordSystemId},#{directionId},{extrusionHeight:F6});"))
                Dim groundSolidId As Integer = globalEntityId
                globalEntityId += 1

                ' Only the solid's id is returned. The caller wraps it in a representation and
                ' uses it as the first operand of any clipping.
                Return groundSolidId
            End Function

            ''' <summary>
            ''' SEPARATE FUNCTION: Create ground surface as an extruded solid for internal boolean operations
            ''' </summary>
            Private Shared Function CreateOriginalGroundSolid_OLD(ByVal groundNodes As List(Of NODE), ByVal groundSurface As MOD_Surfaces3D.Surface3D,
                                                              ByRef globalEntityId As Integer, ByVal convL As Double,
                                                              ByRef ifcContent As Text.StringBuilder) As Integer

                ' Create points from the ground surface boundary
                Dim pointIds As New List(Of String)

                For Each node In groundNodes
                    pointIds.Add($"#{globalEntityId}")
                    ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT(({node.X * convL:F6},{node.Y * convL:F6}));")
                    globalEntityId += 1
                Next

                ' Create polyline
                Dim firstPointId As Integer = globalEntityId - groundNodes.Count
                ifcContent.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointIds)},#{firstPointId}));")
                Dim polylineId As Integer = globalEntityId
                globalEntityId += 1

                ' Create arbitrary closed profile
                ifcContent.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'Natural_Ground_Profile',#{polylineId});")
                Dim profileId As Integer = globalEntityId
                globalEntityId += 1

                ' Create coordinate system for extrusion
                Dim bottomElevation As Double = -25 * convL
                Dim extrusionHeight As Double = 25 * convL

                ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{bottomElevation:F6}));")
                Dim basePointId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
                Dim directionId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{basePointId},#{directionId},#12);")
                Dim coordSystemId As Integer = globalEntityId
                globalEntityId += 1

                ' Create simple extruded solid
                ifcContent.AppendLine($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{coordSystemId},#{directionId},{extrusionHeight:F6});")
                Dim groundSolidId As Integer = globalEntityId
                globalEntityId += 1

                Return groundSolidId
            End Function

            ''' <summary>
            ''' Create IFC excavation solids using IfcExtrudedAreaSolid
            ''' Manual entity ID tracking, self-contained perimeter processing
            ''' </summary>
            Private Shared Function CreateExcavationSolidsForBoolean(ByRef P3 As Project3D_Deep, ByRef surface As Surface3D, ByVal surfaceIndex As Integer,
                                                                   ByRef globalEntityId As Integer, ByVal convL As Double, ByVal maxStages As Integer,
                                                                   ByRef ifcContent As Text.StringBuilder) As List(Of ExcavationSolid)

                ' On any exception the list built so far is returned. Entities already written for
                ' earlier stages stay in ifcContent, and the counter stays advanced past them.
                Dim result As New List(Of ExcavationSolid)

                Try
                    ' SELF-CONTAINED: Get perimeter nodes directly from the project data
                    Dim perimeter As Perimeter3D = P3.Perimeters3D(surface.iPER)
                    Dim perimeterNodes As List(Of NODE) = perimeter.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)

                    ' Fewer than three plan nodes cannot enclose an area. This surface then adds
                    ' no solids and writes no entities.
                    If perimeterNodes.Count < 3 Then
                        Return result
                    End If

                    ' CORRECTED: Use the ACTUAL number of stage surfaces available
                    Dim actualMaxStage As Integer = surface.Zuser.GetUpperBound(0)  ' This is the real limit!

                    ' Stages 0 through maxStages inclusive are checked. Only stages the surface
                    ' reports as active produce a solid.
                    For i = 0 To maxStages  ' Check all possible stages but only process available ones
                        If surface.GetActiveState(i) = True Then

                            ' CRITICAL FIX: Never exceed the actual surface array bounds for weird elevations
                            Dim safeStageIndex As Integer = Math.Min(i, actualMaxStage)
                            Dim excavationElevation As Double = surface.Zuser(safeStageIndex) * convL  ' SAFE access to actual data

                            ' Each active stage writes its own copy of the perimeter points,
                            ' polyline and profile. Nothing is shared between stages, so id use
                            ' grows with nodes times active stages.
                            Dim excavationSolid As ExcavationSolid = CreateSingleExcavationSolid(perimeterNodes, excavationElevation, convL,
                                                                                           globalEntityId, surfaceIndex, i, ifcContent)

                            result.Add(excavationSolid)
                        End If
                    Next

                Catch ex As Exception
                End Try

                Return result
            End Function

            ''' <summary>
            ''' SEPARATE FUNCTION: Create excavation solids as extruded solids for internal boolean operations
            ''' DEPRECATED
            ''' </summary>
            Private Shared Function CreateExcavationSolidsForBoolean_OLD(ByRef P3 As Project3D_Deep, ByRef surface As Surface3D, ByVal surfaceIndex As Integer,
                                                                   ByRef globalEntityId As Integer, ByVal convL As Double, ByVal maxStages As Integer,
                                                                   ByRef ifcContent As Text.StringBuilder) As List(Of ExcavationSolid)

                Dim result As New List(Of ExcavationSolid)

                Try
                    ' SELF-CONTAINED: Get perimeter nodes directly from the project data
                    Dim perimeter As Perimeter3D = P3.Perimeters3D(surface.iPER)
                    Dim perimeterNodes As List(Of NODE) = perimeter.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)

                    If perimeterNodes.Count < 3 Then
                        Return result
                    End If

                    ' CORRECTED: Use the ACTUAL number of stage surfaces available
                    Dim actualMaxStage As Integer = surface.Zuser.GetUpperBound(0)  ' This is the real limit!

                    For i = 0 To maxStages  ' Check all possible stages but only process available ones
                        If surface.GetActiveState(i) = True Then

                            ' CRITICAL FIX: Never exceed the actual surface array bounds for weird elevations
                            Dim safeStageIndex As Integer = Math.Min(i, actualMaxStage)
                            Dim excavationElevation As Double = surface.Zuser(safeStageIndex) * convL  ' SAFE access to actual data

                            Dim excavationSolid As ExcavationSolid = CreateSingleExcavationSolid(perimeterNodes, excavationElevation, convL,
                                                                                           globalEntityId, surfaceIndex, i, ifcContent)

                            ' SIMPLIFIED: No individual boolean operation - will be done globally
                            result.Add(excavationSolid)
                        End If
                    Next

                Catch ex As Exception
                End Try

                Return result
            End Function

            ''' <summary>
            ''' ATTEMPT TO CREATE DIRECT VOID: Single Excavation Solid created through extrusion of a profile - Negative linear measure approach 
            ''' Better for direct voiding rather than boolean difference approach
            ''' </summary>
            Private Shared Function CreateSingleExcavationSolid(ByVal perimeterNodes As List(Of NODE),
                                                           ByVal excavationElevation As Double, ByVal convL As Double,
                                                           ByRef globalEntityId As Integer, ByVal surfaceIndex As Integer,
                                                           ByVal stageNumber As Integer, ByRef ifcContent As Text.StringBuilder) As ExcavationSolid

                Dim excavationSolid As New ExcavationSolid With {
                .StageNumber = stageNumber,
                .SurfaceIndex = surfaceIndex
            }

                ' STEP 1: Create points for perimeter polyline
                Dim pointIds As New List(Of String)

                For Each node In perimeterNodes
                    pointIds.Add($"#{globalEntityId}")

                    ifcContent.AppendLine(FormattableString.Invariant($"#{globalEntityId}= IFCCARTESIANPOINT(({node.X * convL:F6},{node.Y * convL:F6}));"))

                    globalEntityId += 1
                Next

                ' STEP 2: Create polyline for perimeter boundary
                Dim firstPointId As Integer = globalEntityId - perimeterNodes.Count
                ifcContent.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointIds)},#{firstPointId}));")
                Dim polylineId As Integer = globalEntityId
                globalEntityId += 1

                ' WORKING APPROACH: Use IFCARBITRARYCLOSEDPROFILEDEF for simple closed curves (POLYLINE) (AS IN ORIGINAL GROUND SOLID)
                Dim profileName As String = $"Excavation_S{surfaceIndex}_Stage{stageNumber}_BooleanProfile"

                ifcContent.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{profileName}',#{polylineId});")
                Dim profileId As Integer = globalEntityId
                ' The profile id is kept on the solid so the following extrusion can reference it.
                excavationSolid.ProfileId = profileId
                globalEntityId += 1

                ' STEP 4: Create coordinate system for extrusion
                ' The solid spans from the excavation elevation up to ground level (0)
                Dim baseElevation As Double = 0.0  ' Start from ground level (0 since everything is in Ground Reduced Levels)
                ' The base sits at the excavation elevation and the depth is 0 minus that
                ' elevation, so base plus depth always lands at Z = 0. Example: elevation -6 gives
                ' a base at Z = -6, a depth of 6, and a solid spanning -6 to 0.
                Dim extrusionBaseElevation As Double = baseElevation - excavationElevation

                ' PROGRESSIVE STAGE: Cut from 0 down to current excavation elevation (removes this layer only)
                ifcContent.AppendLine(FormattableString.Invariant($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{excavationElevation:F6}));"))
                Dim basePointId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
                Dim directionId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{basePointId},#{directionId},#12);")
                Dim coordSystemId As Integer = globalEntityId
                globalEntityId += 1

                ' STEP 5: Create simple extruded area solid (no boolean operations)
                ifcContent.AppendLine(FormattableString.Invariant($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{excavationSolid.ProfileId},#{coordSystemId},#{directionId},{extrusionBaseElevation:F6});"))
                ' Both ids point to the same extrusion. The clipping chain reads SolidId, and the
                ' separate cut elements read ExtrudedSolidId.
                excavationSolid.ExtrudedSolidId = globalEntityId
                excavationSolid.SolidId = globalEntityId
                globalEntityId += 1

                Return excavationSolid
            End Function

            ''' <summary>
            ''' ATTEMPT TO CREATE DIRECT VOID: Single Excavation Solid created through extrusion of a profile - Negative linear measure approach 
            ''' Better for direct voiding rather than boolean difference approach
            ''' </summary>
            Private Shared Function CreateSingleExcavationSolid_01(ByVal perimeterNodes As List(Of NODE),
                                                           ByVal excavationElevation As Double, ByVal convL As Double,
                                                           ByRef globalEntityId As Integer, ByVal surfaceIndex As Integer,
                                                           ByVal stageNumber As Integer, ByRef ifcContent As Text.StringBuilder) As ExcavationSolid

                Dim excavationSolid As New ExcavationSolid With {
                .StageNumber = stageNumber,
                .SurfaceIndex = surfaceIndex
            }

                ' STEP 1: Create points for perimeter polyline
                Dim pointIds As New List(Of String)

                For Each node In perimeterNodes
                    pointIds.Add($"#{globalEntityId}")

                    ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT(({node.X * convL:F6},{node.Y * convL:F6}));")

                    globalEntityId += 1
                Next

                ' STEP 2: Create polyline for perimeter boundary
                Dim firstPointId As Integer = globalEntityId - perimeterNodes.Count
                ifcContent.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointIds)},#{firstPointId}));")
                Dim polylineId As Integer = globalEntityId
                globalEntityId += 1

                ' WORKING APPROACH: Use IFCARBITRARYCLOSEDPROFILEDEF for simple closed curves (POLYLINE) (AS IN ORIGINAL GROUND SOLID)
                Dim profileName As String = $"Excavation_S{surfaceIndex}_Stage{stageNumber}_BooleanProfile"

                ifcContent.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{profileName}',#{polylineId});")
                Dim profileId As Integer = globalEntityId
                excavationSolid.ProfileId = profileId
                globalEntityId += 1

                ' STEP 4: Create coordinate system for extrusion
                ' The solid starts at elevation 0 and extends downwards
                Dim baseElevation As Double = 0.0  ' Start from ground level (0 since everything is in Ground Reduced Levels)

                ' Use absolute height to prevent negative extrusion for high excavations
                Dim extrusionHeight As Double = Math.Abs(excavationElevation)
                ' Ensure minimum solid thickness to prevent invalid boolean operations
                If extrusionHeight < 0.1 Then extrusionHeight = 1.0

                ' PROGRESSIVE STAGE: Cut from 0 down to safe extrusion height (removes this layer)
                ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{baseElevation:F6}));")  ' Always start at Z=0
                Dim basePointId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
                Dim directionId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{basePointId},#{directionId},#12);")
                Dim coordSystemId As Integer = globalEntityId
                globalEntityId += 1

                ' STEP 5: Create simple extruded area solid with safe (always negative) extrusion height
                ifcContent.AppendLine($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{excavationSolid.ProfileId},#{coordSystemId},#{directionId},-{extrusionHeight:F6});")
                excavationSolid.ExtrudedSolidId = globalEntityId
                excavationSolid.SolidId = globalEntityId
                globalEntityId += 1

                Return excavationSolid
            End Function

            ''' <summary>
            ''' DEPRECATED
            ''' ATTEMPT TO CREATE DIRECT VOID: Single Excavation Solid created through extrusion of a profile - Negative linear measure approach 
            ''' Better for direct voiding rather than boolean difference approach
            ''' </summary>
            Private Shared Function CreateSingleExcavationSolid_OLD(ByVal perimeterNodes As List(Of NODE),
                                                           ByVal excavationElevation As Double, ByVal convL As Double,
                                                           ByRef globalEntityId As Integer, ByVal surfaceIndex As Integer,
                                                           ByVal stageNumber As Integer, ByRef ifcContent As Text.StringBuilder) As ExcavationSolid

                Dim excavationSolid As New ExcavationSolid With {
                .StageNumber = stageNumber,
                .SurfaceIndex = surfaceIndex
            }

                ' STEP 1: Create points for perimeter polyline
                Dim pointIds As New List(Of String)

                For Each node In perimeterNodes
                    pointIds.Add($"#{globalEntityId}")

                    ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT(({node.X * convL:F6},{node.Y * convL:F6}));")

                    globalEntityId += 1
                Next

                ' STEP 2: Create polyline for perimeter boundary
                Dim firstPointId As Integer = globalEntityId - perimeterNodes.Count
                ifcContent.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointIds)},#{firstPointId}));")
                Dim polylineId As Integer = globalEntityId
                globalEntityId += 1

                ' WORKING APPROACH: Use IFCARBITRARYCLOSEDPROFILEDEF for simple closed curves (POLYLINE) (AS IN ORIGINAL GROUND SOLID)
                Dim profileName As String = $"Excavation_S{surfaceIndex}_Stage{stageNumber}_BooleanProfile"

                ifcContent.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{profileName}',#{polylineId});")
                Dim profileId As Integer = globalEntityId
                excavationSolid.ProfileId = profileId
                globalEntityId += 1

                ' STEP 4: Create coordinate system for extrusion
                ' The solid spans from the excavation elevation up to ground level (0)
                Dim baseElevation As Double = 0.0  ' Start from ground level (0 since everything is in Ground Reduced Levels)
                Dim extrusionBaseElevation As Double = baseElevation - excavationElevation

                ' PROGRESSIVE STAGE: Cut from 0 down to current excavation elevation (removes this layer only)
                ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{excavationElevation:F6}));")
                Dim basePointId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
                Dim directionId As Integer = globalEntityId
                globalEntityId += 1

                ifcContent.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{basePointId},#{directionId},#12);")
                Dim coordSystemId As Integer = globalEntityId
                globalEntityId += 1

                ' STEP 5: Create simple extruded area solid (no boolean operations)
                ifcContent.AppendLine($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{excavationSolid.ProfileId},#{coordSystemId},#{directionId},{extrusionBaseElevation:F6});")
                excavationSolid.ExtrudedSolidId = globalEntityId
                excavationSolid.SolidId = globalEntityId
                globalEntityId += 1

                Return excavationSolid
            End Function

            ''' <summary>
            ''' Create progressive boolean clipping operations
            ''' Each excavation subtracts from the result of previous operations (not from original ground)
            ''' </summary>
            Private Shared Function CreateProgressiveBooleanClipping(ByVal originalGroundSolidId As Integer,
                                                                   ByVal excavationSolids As List(Of ExcavationSolid),
                                                                   ByRef globalEntityId As Integer, ByRef ifcContent As Text.StringBuilder) As Integer

                ' With no cuts, the ground solid id comes back unchanged and no clipping entity is
                ' written.
                If excavationSolids.Count = 0 Then
                    Return originalGroundSolidId
                End If

                ' Track the current result as we progressively clip
                Dim currentResultSolidId As Integer = originalGroundSolidId

                ' Sort excavation solids by stage number to ensure proper chronological order
                Dim sortedSolids = excavationSolids.OrderBy(Function(es) es.StageNumber).ToList()

                ' Create progressive boolean operations - each subtracts from the previous result
                For Each excSolid In sortedSolids

                    ' The first operand is the running result, not the original ground, so each
                    ' clip nests on the previous one. Example: ground #50, stage 1 solid #70,
                    ' stage 2 solid #60 and counter 80 give #80 = (#50 minus #70) and #81 = (#80
                    ' minus #60), and #81 is returned.
                    ifcContent.AppendLine($"#{globalEntityId}= IFCBOOLEANRESULT(.DIFFERENCE.,#{currentResultSolidId},#{excSolid.SolidId});")

                    ' Update current result to be the result of this clipping operation
                    currentResultSolidId = globalEntityId
                    globalEntityId += 1
                Next

                ' Return the final result ID (from the last boolean operation)
                Return currentResultSolidId
            End Function

            ''' <summary>
            ''' DEPRECATED
            ''' Create progressive boolean clipping operations
            ''' Each excavation subtracts from the result of previous operations (not from original ground)
            ''' </summary>
            Private Shared Function CreateProgressiveBooleanClipping_OLD(ByVal originalGroundSolidId As Integer,
                                                                   ByVal excavationSolids As List(Of ExcavationSolid),
                                                                   ByRef globalEntityId As Integer, ByRef ifcContent As Text.StringBuilder) As Integer

                If excavationSolids.Count = 0 Then
                    Return originalGroundSolidId
                End If

                ' Track the current result as we progressively clip
                Dim currentResultSolidId As Integer = originalGroundSolidId

                ' Sort excavation solids by stage number to ensure proper chronological order
                Dim sortedSolids = excavationSolids.OrderBy(Function(es) es.StageNumber).ToList()

                ' Create progressive boolean operations - each subtracts from the previous result
                For Each excSolid In sortedSolids

                    ifcContent.AppendLine($"#{globalEntityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentResultSolidId},#{excSolid.SolidId});")

                    ' Update current result to be the result of this clipping operation
                    currentResultSolidId = globalEntityId
                    globalEntityId += 1
                Next

                ' Return the final result ID (from the last boolean operation)
                Return currentResultSolidId
            End Function

            ''' <summary>
            ''' Create separate IfcEarthworksCut elements for each excavation stage
            ''' Each element void is a single excavation solid
            ''' </summary>
            Private Shared Function CreateSeparateExcavationEntities(ByVal excavationSolids As List(Of ExcavationSolid),
                                                                    ByRef globalEntityId As Integer, ByVal subContextId As Integer,
                                                                    ByVal storeyPlacementId As Integer, ByVal groundElementId As Integer,
                                                                    ByRef ifcContent As Text.StringBuilder) As String

                ' Entities go into this separate builder and are returned as text. Nothing is
                ' appended to ifcContent here, so the caller must write the returned text into the
                ' same file for the allocated ids to exist.
                Dim voidOperations As New Text.StringBuilder()

                ' Create individual IfcEarthworksCut entities for each excavation stage
                For Each excSolid In excavationSolids

                    ' Create shape representation for this excavation solid using the actual solid ID
                    voidOperations.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','SweptSolid',(#{excSolid.ExtrudedSolidId}));")
                    Dim excShapeId As Integer = globalEntityId
                    globalEntityId += 1

                    ' Create product definition shape
                    voidOperations.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{excShapeId}));")
                    Dim excProductShapeId As Integer = globalEntityId
                    globalEntityId += 1

                    ' Create local placement
                    Dim excPlacementAxisId As Integer = AppendOriginAxisPlacement(voidOperations, globalEntityId)
                    voidOperations.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{excPlacementAxisId});")
                    Dim excPlacementId As Integer = globalEntityId
                    globalEntityId += 1

                    ' Create IfcEarthworksCut element
                    Dim excElementGuid As String = GenerateIFCGUID()
                    ' Name and description are built only from integers and fixed text. They hold
                    ' no apostrophe that would need escaping inside the quoted STEP strings.
                    Dim excElementName As String = $"Excavation_Surface_{excSolid.SurfaceIndex}_Stage_{excSolid.StageNumber}"
                    Dim excElementDescription As String = $"DeepEX Excavation Surface {excSolid.SurfaceIndex} - Construction Stage {excSolid.StageNumber}"

                    ' The second attribute is the owner history under the IFC schema. #4 must be
                    ' an IfcOwnerHistory written elsewhere in the same file.
                    voidOperations.AppendLine($"#{globalEntityId}= IFCEARTHWORKSCUT('{excElementGuid}',#4,'{excElementName}','{excElementDescription}',$,#{excPlacementId},#{excProductShapeId},$,$);")
                    Dim excElementId As Integer = globalEntityId
                    globalEntityId += 1

                    ' Create void relationship between ground element and excavation element
                    Dim voidGuid As String = GenerateIFCGUID()
                    ' One void relation is written per stage, each making a separate opening in
                    ' the same ground element.
                    voidOperations.AppendLine($"#{globalEntityId}= IFCRELVOIDSELEMENT('{voidGuid}',#4,'Excavation Void','Excavation cuts natural ground surface',#{groundElementId},#{excElementId});")
                    globalEntityId += 1

                    ' Store element assignment for the excavation element
                    ExcavationStageAssignments.Add(New ElementStageAssignment With {
                        .ElementId = excElementId,
                        .ConstructionStage = excSolid.StageNumber,
                        .RemovalStage = -1,
                        .ElementTag = excElementName
                    })

                Next

                Return voidOperations.ToString()
            End Function

        End Class

    End Module

End Namespace
