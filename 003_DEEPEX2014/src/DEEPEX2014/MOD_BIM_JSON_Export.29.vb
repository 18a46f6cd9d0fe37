' Builds IFC STEP entity text for two things: material links for lagging items, and stiffener
' plates that sit on walers. Each batch is returned as a string for the caller to splice into the
' export. Every emitter writes lines of the form "#n= ENTITY(...)" and advances the shared ByRef
' entityId, so callers must thread one counter through successive calls and read entityId - 1 to
' find the last entity written. ExportWalerStiffenerAssemblies_Clean drives the plate path: it
' computes the waler's unit direction, calls ExportSingleStiffenerPlate_Direct per plate, links
' each resulting IFCPLATE to the waler, records its material, and appends its id to the shared
' StiffenerPlateIds list. The lagging functions read the shared LaggingAssignments and
' MaterialAssociations collections, which must already be filled when they run.
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json.Serialization

Imports System.Text
Imports System.Globalization
Imports netDxf.Tables

Imports DEEPEX2014.MOD_Ralredor_Pile
Imports DEEPEX2014.MOD_JSON_3D

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Create material associations for lagging items (using SAME pattern as stiffener plates)
        ''' </summary>
        Public Shared Function CreateLaggingMaterialAssociations(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String

            ' Returns an empty string when there are no assignments, so the caller can append the
            ' result without checking.
            If LaggingAssignments Is Nothing OrElse LaggingAssignments.Count = 0 Then
                Return ""
            End If

            Dim sb As New System.Text.StringBuilder()

            ' Group lagging items by material (SAME as creating groups in stiffener plate associations)

            ' Create steel material associations
            Dim steelMaterialGroups As New Dictionary(Of Integer, List(Of Integer))

            ' Groups lagging item ids by steel material index, leaving out items with a negative
            ' index or a non-positive id. Each later pass scans all assignments again, so one item
            ' can appear in a steel, a concrete and a timber association at the same time.
            For i As Integer = 0 To LaggingAssignments.Count - 1
                Dim assignment As LaggingBIM = LaggingAssignments(i)

                If assignment.SteeMatIndex >= 0 AndAlso assignment.LaggingItemID > 0 Then
                    If Not steelMaterialGroups.ContainsKey(assignment.SteeMatIndex) Then
                        steelMaterialGroups(assignment.SteeMatIndex) = New List(Of Integer)
                    End If
                    steelMaterialGroups(assignment.SteeMatIndex).Add(assignment.LaggingItemID)
                End If
            Next

            ' Create material associations for steel (SAME as stiffener plates)
            For Each steelGroup In steelMaterialGroups
                Dim steelIndex As Integer = steelGroup.Key
                Dim laggingItemIds As List(Of Integer) = steelGroup.Value

                ' Find the material ID from MaterialAssociations (created from storey data)
                Dim steelMaterialId As Integer = -1
                ' Linear search for the first MaterialAssociations entry whose material has type 0
                ' (steel) and the same index. steelMaterialId stays -1 when nothing matches.
                For k As Integer = 0 To MaterialAssociations.Count - 1
                    Dim materialInfo As MaterialAssociationInfo = MaterialAssociations(k)
                    If materialInfo.Material.Type = 0 AndAlso materialInfo.Material.Index = steelIndex Then ' steel
                        steelMaterialId = materialInfo.MaterialId
                        Exit For
                    End If
                Next

                ' A group whose material entity has no positive id is skipped. Its lagging items
                ' then get no steel association, and no entity number is used for it.
                If steelMaterialId > 0 Then
                    ' Create JSON material association (EXACTLY same as stiffener plates)
                    Dim laggingList As String = String.Join(",", laggingItemIds.Select(Function(id) $"#{id}"))
                    ' Falls back to the literal "Steel" when the project has no steel table or the
                    ' index is past its end. A Nothing name from the table goes through ?. below
                    ' and interpolates as an empty prefix.
                    Dim steelMaterialName As String = If(P3.Steel IsNot Nothing AndAlso steelIndex < P3.Steel.Length, P3.Steel(steelIndex).Name, "Steel")

                    ' Apostrophes are doubled because STEP string literals are delimited by single
                    ' quotes, and #4 fills the owner history slot. Example: items 101, 102 and 105
                    ' with steel index 2, a matching entry with MaterialId 37, and entityId 500
                    ' write "#500= IFCRELASSOCIATESMATERIAL(...,(#101,#102,#105),#37);" and leave
                    ' entityId at 501.
                    sb.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Lagging Steel Material Association','{steelMaterialName?.Replace("'", "''")} steel for lagging',({laggingList}),#{steelMaterialId});")

                    ' Advanced once per relation actually written, so the ByRef counter stays in
                    ' step with the emitted lines.
                    entityId += 1
                End If
            Next

            ' Create concrete material associations (SAME pattern)
            Dim concretePlacementGroups As New Dictionary(Of Integer, List(Of Integer))

            ' Same grouping as the steel pass, keyed on the concrete material index instead.
            For i As Integer = 0 To LaggingAssignments.Count - 1
                Dim assignment As LaggingBIM = LaggingAssignments(i)

                If assignment.ConcMatIndex >= 0 AndAlso assignment.LaggingItemID > 0 Then
                    If Not concretePlacementGroups.ContainsKey(assignment.ConcMatIndex) Then
                        concretePlacementGroups(assignment.ConcMatIndex) = New List(Of Integer)
                    End If
                    concretePlacementGroups(assignment.ConcMatIndex).Add(assignment.LaggingItemID)
                End If
            Next

            For Each concreteGroup In concretePlacementGroups
                Dim concreteIndex As Integer = concreteGroup.Key
                Dim laggingItemIds As List(Of Integer) = concreteGroup.Value

                Dim concreteMaterialId As Integer = -1
                For k As Integer = 0 To MaterialAssociations.Count - 1
                    Dim materialInfo As MaterialAssociationInfo = MaterialAssociations(k)
                    ' Concrete entries are matched by material type 1; otherwise this mirrors the
                    ' steel lookup.
                    If materialInfo.Material.Type = 1 AndAlso materialInfo.Material.Index = concreteIndex Then ' concrete
                        concreteMaterialId = materialInfo.MaterialId
                        Exit For
                    End If
                Next

                ' As with steel, a concrete group with no created material entity produces no line
                ' and uses no entity number.
                If concreteMaterialId > 0 Then
                    Dim laggingList As String = String.Join(",", laggingItemIds.Select(Function(id) $"#{id}"))
                    ' Falls back to "Concrete" when the concrete table is missing or the index is
                    ' out of range.
                    Dim concreteMaterialName As String = If(P3.Concrete IsNot Nothing AndAlso concreteIndex < P3.Concrete.Length, P3.Concrete(concreteIndex).Name, "Concrete")

                    sb.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Lagging Concrete Material Association','{concreteMaterialName?.Replace("'", "''")} concrete for lagging',({laggingList}),#{concreteMaterialId});")

                    entityId += 1
                End If
            Next

            ' Create timber material associations (SAME pattern)
            Dim timberPlacementGroups As New Dictionary(Of Integer, List(Of Integer))

            ' Timber pass, keyed on TimberMatIndex with the same id and index filters as the other
            ' two passes.
            For i As Integer = 0 To LaggingAssignments.Count - 1
                Dim assignment As LaggingBIM = LaggingAssignments(i)

                If assignment.TimberMatIndex >= 0 AndAlso assignment.LaggingItemID > 0 Then
                    If Not timberPlacementGroups.ContainsKey(assignment.TimberMatIndex) Then
                        timberPlacementGroups(assignment.TimberMatIndex) = New List(Of Integer)
                    End If
                    timberPlacementGroups(assignment.TimberMatIndex).Add(assignment.LaggingItemID)
                End If
            Next

            For Each timberGroup In timberPlacementGroups
                Dim timberIndex As Integer = timberGroup.Key
                Dim laggingItemIds As List(Of Integer) = timberGroup.Value

                Dim timberMaterialId As Integer = -1
                For k As Integer = 0 To MaterialAssociations.Count - 1
                    Dim materialInfo As MaterialAssociationInfo = MaterialAssociations(k)
                    ' Timber entries are matched by material type 4.
                    If materialInfo.Material.Type = 4 AndAlso materialInfo.Material.Index = timberIndex Then ' timber
                        timberMaterialId = materialInfo.MaterialId
                        Exit For
                    End If
                Next

                If timberMaterialId > 0 Then
                    Dim laggingList As String = String.Join(",", laggingItemIds.Select(Function(id) $"#{id}"))
                    ' Falls back to "Timber" when the timber table is missing or too short for the
                    ' index.
                    Dim timberMaterialName As String = If(P3.Timber IsNot Nothing AndAlso timberIndex < P3.Timber.Length, P3.Timber(timberIndex).Name, "Timber")

                    sb.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Lagging Timber Material Association','{timberMaterialName?.Replace("'", "''")} timber for lagging',({laggingList}),#{timberMaterialId});")

                    entityId += 1
                End If
            Next

            ' Relations come out in steel, then concrete, then timber order; entityId now points
            ' one past the last relation.
            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Get all lagging IDs for spatial containment
        ''' </summary>
        Public Shared Function GetAllLaggingIdsForSpatialContainment() As List(Of Integer)

            Dim laggingIds As New List(Of Integer)

            ' A Nothing collection yields an empty list; an empty collection reaches the same
            ' result through the loop.
            If LaggingAssignments Is Nothing Then
                Return laggingIds
            End If

            For i As Integer = 0 To LaggingAssignments.Count - 1
                Dim assignment As LaggingBIM = LaggingAssignments(i)
                ' Uses the same positive-id filter as CreateLaggingMaterialAssociations, so
                ' containment and material links cover the same items. Duplicate ids are kept as
                ' they occur.
                If assignment.LaggingItemID > 0 Then
                    laggingIds.Add(assignment.LaggingItemID)
                End If
            Next

            Return laggingIds

        End Function

        ''' <summary>
        ''' Export walers with stiffener plates
        ''' </summary>
        Public Shared Function ExportWalerStiffenerAssemblies_Clean(ByVal connectionInstances As List(Of SteelConnectionInstance), _
                                                               ByVal waleSegment As WaleSegment, _
                                                               ByVal NN1 As NODE, ByVal NN2 As NODE, _
                                                               ByVal P3 As Project3D_Deep, _
                                                               ByRef entityId As Integer, _
                                                               ByVal contextId As Integer, _
                                                               ByVal storeyPlacementId As Integer, _
                                                               ByVal walerId As Integer, _
                                                               ByVal convL As Double, _
                                                               ByVal convDX As Double) As String

            ' A Nothing or empty connection list returns an empty string and leaves both entityId
            ' and StiffenerPlateIds untouched.
            If connectionInstances Is Nothing OrElse connectionInstances.Count = 0 Then
                Return ""
            End If

            Dim sb As New System.Text.StringBuilder()
            Dim stiffenerIds As New List(Of Integer)

            ' Calculate waler direction
            Dim walerDirection As New NODE(False) With {.X = NN2.X - NN1.X, .Y = NN2.Y - NN1.Y, .Z = NN2.Z - NN1.Z}
            ' Normalised so it can be written directly as an IFC direction; convL is not applied
            ' because only the direction matters. When the end nodes are within 1e-5 of each
            ' other, the unnormalised near-zero vector is kept.
            Dim length As Double = Math.Sqrt(walerDirection.X ^ 2 + walerDirection.Y ^ 2 + walerDirection.Z ^ 2)
            If length > 0.00001 Then
                walerDirection.X /= length
                walerDirection.Y /= length
                walerDirection.Z /= length
            End If

            ' Export stiffener plates for each connection
            For Each connectionInstance In connectionInstances

                ' Connections without stiffeners add nothing to the output.
                If connectionInstance.Stiffeners IsNot Nothing AndAlso connectionInstance.Stiffeners.Count > 0 Then

                    For Each stiffener In connectionInstance.Stiffeners

                        Try

                            ' The helper writes sixteen entities for one plate and always writes
                            ' the IFCPLATE last.
                            Dim stiffenerData As String = ExportSingleStiffenerPlate_Direct(stiffener, connectionInstance, waleSegment, NN1, NN2, walerDirection, entityId, contextId, storeyPlacementId, convL, convDX)

                            If Not String.IsNullOrEmpty(stiffenerData) Then

                                sb.AppendLine(stiffenerData)
                                ' Because the IFCPLATE is written last, entityId - 1 is its id.
                                ' The id goes into the local list used for the relations below and
                                ' into the shared StiffenerPlateIds list used later for spatial
                                ' containment.
                                stiffenerIds.Add(entityId - 1)
                                StiffenerPlateIds.Add(entityId - 1)

                            End If

                        Catch ex As Exception
                            ' A failing plate is logged to the console and skipped; the loop
                            ' carries on with the next stiffener, and nothing from the failed
                            ' plate is appended.
                            Console.WriteLine($"Error exporting stiffener {stiffener.Name}: {ex.Message}")
                        End Try

                    Next

                End If

            Next

            ' Connect all stiffeners to waler
            If stiffenerIds.Count > 0 Then

                ' One relation per exported plate links that plate to walerId. They are written
                ' only when at least one plate succeeded.
                For Each connectedStiffenerId In stiffenerIds
                    ' The waler fills the relating-element slot and the plate the related-element
                    ' slot of IFCRELCONNECTSELEMENTS. The connection geometry is left as $.
                    sb.AppendLine($"#{entityId}= IFCRELCONNECTSELEMENTS('{GenerateIFCGUID()}',#4,'Stiffener-Waler Connection','Stiffeners attached to waler',$,#{walerId},#{connectedStiffenerId});")
                    entityId += 1
                Next

                ' CREATE STIFFENER MATERIAL ASSOCIATIONS
                For Each stiffenerId In stiffenerIds
                    ' Each plate gets the material of its waler segment. entityId is not passed
                    ' here, so this step cannot change the counter.
                    StoreStiffenerMaterialAssociation(stiffenerId, waleSegment, P3, "StiffenerPlate")
                Next

            End If

            ' Plate geometry comes first, followed by one connection relation per plate.
            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Calculate coordinate transformation from waler's local system to global system
        ''' </summary>
        Private Shared Function CalculateWalerTransform(ByVal NN1 As NODE, ByVal NN2 As NODE, ByVal convL As Double) As WalerCoordinateTransform

            ' Builds a frame with its origin at NN1 and its X axis along NN1→NN2, all scaled by
            ' convL.
            Dim transform As New WalerCoordinateTransform()

            ' The direction is scaled by convL, so Length is in output units before the axes are
            ' divided by it.
            Dim walerDirection As New NODE(False) With {.X = (NN2.X - NN1.X) * convL, .Y = (NN2.Y - NN1.Y) * convL, .Z = (NN2.Z - NN1.Z) * convL}
            Dim length As Double = Math.Sqrt(walerDirection.X ^ 2 + walerDirection.Y ^ 2 + walerDirection.Z ^ 2)

            transform.Length = length
            transform.LocalXAxis = New NODE(False) With {.X = walerDirection.X / length, .Y = walerDirection.Y / length, .Z = walerDirection.Z / length}
            ' Local Y is pinned to global Z, so the three axes are mutually perpendicular only
            ' when the waler is horizontal.
            transform.LocalYAxis = New NODE(False) With {.X = 0, .Y = 0, .Z = 1} ' Global Z-axis
            ' Local Z is the cross product X × Y and is always horizontal. Example: a waler along
            ' +X gives X (1,0,0), Y (0,0,1) and Z (0,-1,0).
            transform.LocalZAxis = New NODE(False) With {.X = transform.LocalXAxis.Y * transform.LocalYAxis.Z - transform.LocalXAxis.Z * transform.LocalYAxis.Y, .Y = transform.LocalXAxis.Z * transform.LocalYAxis.X - transform.LocalXAxis.X * transform.LocalYAxis.Z, .Z = transform.LocalXAxis.X * transform.LocalYAxis.Y - transform.LocalXAxis.Y * transform.LocalYAxis.X}
            ' The origin uses the same convL scaling as the axes, so TransformGlobalToWalerLocal
            ' subtracts like-for-like values.
            transform.Origin = New NODE(False) With {.X = NN1.X * convL, .Y = NN1.Y * convL, .Z = NN1.Z * convL}

            Return transform

        End Function

        ''' <summary>
        ''' Transform global coordinates to waler's local coordinate system
        ''' </summary>
        Private Shared Function TransformGlobalToWalerLocal(ByVal globalPoint As Node3D, ByVal walerTransform As WalerCoordinateTransform, ByVal convL As Double) As NODE

            ' Applies the same convL as CalculateWalerTransform so the point and the frame share
            ' units.
            Dim globalNode As New NODE(False) With {.X = globalPoint.X * convL, .Y = globalPoint.Y * convL, .Z = globalPoint.Z * convL}

            ' Vector from waler start to the point
            Dim relativeVector As New NODE(False) With {.X = globalNode.X - walerTransform.Origin.X, .Y = globalNode.Y - walerTransform.Origin.Y, .Z = globalNode.Z - walerTransform.Origin.Z}

            ' Project onto waler's local axes
            Dim localPoint As New NODE(False) With {.X = relativeVector.X * walerTransform.LocalXAxis.X + relativeVector.Y * walerTransform.LocalXAxis.Y + relativeVector.Z * walerTransform.LocalXAxis.Z, .Y = relativeVector.X * walerTransform.LocalYAxis.X + relativeVector.Y * walerTransform.LocalYAxis.Y + relativeVector.Z * walerTransform.LocalYAxis.Z, .Z = relativeVector.X * walerTransform.LocalZAxis.X + relativeVector.Y * walerTransform.LocalZAxis.Y + relativeVector.Z * walerTransform.LocalZAxis.Z}

            Return localPoint

        End Function

        ''' <summary>
        ''' Export single stiffener plate as child of waler
        ''' </summary>
        Private Shared Function ExportSingleStiffenerPlateWithTransform(ByVal stiffener As SteelStiffener, _
                                                                      ByVal connection As SteelConnectionInstance, _
                                                                      ByVal waleSegment As WaleSegment, _
                                                                      ByVal walerTransform As WalerCoordinateTransform, _
                                                                      ByRef entityId As Integer, _
                                                                      ByVal contextId As Integer, _
                                                                      ByVal storeyPlacementId As Integer, _
                                                                      ByVal convL As Double, _
                                                                      ByVal convDX As Double) As String

            ' Writes the same chain of entities as the _Direct variant but places the plate
            ' through CalculateStiffenerPlacementLocal.
            Dim sb As New System.Text.StringBuilder()

            ' Get stiffener dimensions
            Dim width As Double = stiffener.Width * convDX
            ' Width and height use convDX (the section-size factor), while node positions below
            ' use convL.
            Dim height As Double = stiffener.Height * convDX
            Dim thickness As Double = stiffener.T * convDX

            ' Ensure minimum dimensions
            If width < 0.001 Then width = 0.1
            If height < 0.001 Then height = 0.1
            ' Sizes under 0.001 after conversion become 0.1 for width and height and 0.01 for
            ' thickness, so a missing dimension still produces a visible solid.
            If thickness < 0.001 Then thickness = 0.01

            ' Create rectangular profile in stiffener's local coordinate system
            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim profileCenterId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{profileCenterId},$);")
            Dim profilePlacementId As Integer = entityId : entityId += 1

            ' Width runs along the profile's X axis and height along its Y axis; both are written
            ' with six decimals.
            sb.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'{stiffener.Name}',#{profilePlacementId},{width.ToString("F6")},{height.ToString("F6")});")
            Dim profileId As Integer = entityId : entityId += 1

            ' Calculate stiffener placement in waler's local coordinate system
            Dim localPos1 As NODE = TransformGlobalToWalerLocal(stiffener.N1, walerTransform, convL)
            ' Both stiffener ends are expressed in the waler frame so their along-waler and
            ' vertical positions can be read directly.
            Dim localPos2 As NODE = TransformGlobalToWalerLocal(stiffener.N2, walerTransform, convL)

            ' Position stiffener at waler's junction region (local coordinates)
            Dim stiffenerLocalX As Double = 0  ' At waler's start junction
            ' The placement's Y takes the mean of the two ends' local X, that is, their average
            ' distance along the waler.
            Dim stiffenerLocalY As Double = (localPos1.X + localPos2.X) / 2.0  ' Center of waler cross-section
            ' For LocationType 0 the plate sits half its height below the first end's local Z. Any
            ' other type centres it at -height/2.
            Dim stiffenerLocalZ As Double = If(stiffener.LocationType = 0, localPos1.Z - height / 2.0, -height / 2.0)  ' Connection type dependent

            ' Use local placement approach for stiffener plate
            Dim stiffenerPlacement As String = CalculateStiffenerPlacementLocal(stiffenerLocalX, stiffenerLocalY, stiffenerLocalZ, stiffener.THETA, entityId, storeyPlacementId, walerTransform)
            sb.AppendLine(stiffenerPlacement)
            ' Because the local placement is written last, entityId - 1 is the id the plate
            ' references as its placement.
            Dim stiffenerCoordinateSystemId As Integer = entityId - 1  ' Get the placement ID that was created

            ' Create local coordinate system for the extrusion (stiffener local coordinates)
            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim extrusionOriginId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")  ' Extrusion direction (local Z)
            Dim localZId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")  ' Local X direction
            Dim localXId As Integer = entityId : entityId += 1

            ' This identity placement makes the extrusion frame coincide with the plate's own
            ' placement.
            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{extrusionOriginId},#{localZId},#{localXId});")
            Dim extrusionPlacementId As Integer = entityId : entityId += 1

            ' Create extruded solid
            sb.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{extrusionPlacementId},#{localZId},{thickness.ToString("F6")});")
            Dim solidId As Integer = entityId : entityId += 1

            ' Create shape representation
            sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeId As Integer = entityId : entityId += 1

            ' Create product definition shape
            sb.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeId}));")
            Dim productDefinitionId As Integer = entityId : entityId += 1

            ' Create plate element
            sb.AppendLine($"#{entityId}= IFCPLATE('{GenerateIFCGUID()}',#4,'{stiffener.Name}','Stiffener plate for connection {connection.NAME}',$,#{stiffenerCoordinateSystemId},#{productDefinitionId},$,.STIFFENER_PLATE.);")
            entityId += 1

            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Export single stiffener plate with direct global coordinates
        ''' </summary>
        Private Shared Function ExportSingleStiffenerPlate_Direct(ByVal stiffener As SteelStiffener, _
                                                                ByVal connection As SteelConnectionInstance, _
                                                                ByVal waleSegment As WaleSegment, _
                                                                ByVal NN1 As NODE, _
                                                                ByVal NN2 As NODE, _
                                                                ByVal walerDirection As NODE, _
                                                                ByRef entityId As Integer, _
                                                                ByVal contextId As Integer, _
                                                                ByVal storeyPlacementId As Integer, _
                                                                ByVal convL As Double, _
                                                                ByVal convDX As Double) As String

            ' Places the plate directly from the stiffener's node coordinates, using the waler
            ' direction as the sweep axis.
            Dim sb As New System.Text.StringBuilder()

            ' Get stiffener dimensions
            Dim width As Double = stiffener.Width * convDX
            Dim height As Double = stiffener.Height * convDX
            ' Section sizes use convDX; the node positions below use convL.
            Dim thickness As Double = stiffener.T * convDX

            ' Ensure minimum dimensions
            If width < 0.001 Then width = 0.1
            If height < 0.001 Then height = 0.1
            ' The same minimum sizes as the local variant apply: 0.1 for width and height, 0.01
            ' for thickness.
            If thickness < 0.001 Then thickness = 0.01

            ' Create rectangular profile in local coordinate system
            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim profileCenterId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{profileCenterId},$);")
            Dim profilePlacementId As Integer = entityId : entityId += 1

            ' A Nothing name becomes empty, and apostrophes are doubled for the STEP literal.
            sb.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'{If(stiffener.Name, "").Replace("'", "''")}',#{profilePlacementId},{width.ToString("F6")},{height.ToString("F6")});")
            Dim profileId As Integer = entityId : entityId += 1

            ' Calculate stiffener placement in global coordinates
            ' Get stiffener midpoint in global coordinates
            Dim stiffenerMidX As Double = (stiffener.N1.X + stiffener.N2.X) / 2.0 * convL
            Dim stiffenerMidY As Double = (stiffener.N1.Y + stiffener.N2.Y) / 2.0 * convL
            ' The plate origin starts at the midpoint of N1 and N2. Example with convL 1: ends at
            ' Z 2.0 and 3.0 give 2.5, and a converted height of 0.4 then lowers it to 2.3.
            Dim stiffenerMidZ As Double = (stiffener.N1.Z + stiffener.N2.Z) / 2.0 * convL

            ' Apply offset to center stiffener vertically within waler
            stiffenerMidZ = stiffenerMidZ - height / 2.0

            ' Apply location type offset (if needed)
            If stiffener.LocationType = 1 Then
                stiffenerMidZ = stiffenerMidZ
            End If

            ' Place the stiffener plate at the calculated global position
            Dim stiffenerMidPointLocalPlacementId As Integer

            ' epsz carries the lowered Z into the origin point written below.
            Dim epsz As Double = stiffenerMidZ
            ' Calculate stiffener direction vector from N1 to N2
            Dim stiffenerDirection As New NODE(False) With {.X = stiffener.N2.X - stiffener.N1.X,
                                                     .Y = stiffener.N2.Y - stiffener.N1.Y,
                                                     .Z = stiffener.N2.Z - stiffener.N1.Z}

            ' When N1 and N2 nearly coincide, the unnormalised direction is written as is.
            Dim stiffenerLength As Double = Math.Sqrt(stiffenerDirection.X ^ 2 + stiffenerDirection.Y ^ 2 + stiffenerDirection.Z ^ 2)
            If stiffenerLength > 0.00001 Then
                ' Normalize stiffener direction
                stiffenerDirection.X /= stiffenerLength
                stiffenerDirection.Y /= stiffenerLength
                stiffenerDirection.Z /= stiffenerLength
            End If

            ' Use waler direction as the extrusion axis
            Dim localXDirection As New NODE(False) With {.X = walerDirection.X,
                                                .Y = walerDirection.Y,
                                                .Z = walerDirection.Z}

            ' The stiffener's N1→N2 direction becomes the reference direction of the placement.
            Dim localZDirection As New NODE(False) With {.X = stiffenerDirection.X,
                                                .Y = stiffenerDirection.Y,
                                                .Z = stiffenerDirection.Z}


            ' placing at the midpoint of the stiffener
            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({stiffenerMidX.ToString(CultureInfo.InvariantCulture)},{stiffenerMidY.ToString(CultureInfo.InvariantCulture)},{epsz.ToString(CultureInfo.InvariantCulture)}));") ' midpoint
            Dim stiffenerOriginId As Integer = entityId : entityId += 1

            ' setting the positive waler direction as the positive side 
            sb.AppendLine($"#{entityId}= IFCDIRECTION(({localXDirection.X.ToString(CultureInfo.InvariantCulture)},{localXDirection.Y.ToString(CultureInfo.InvariantCulture)},{localXDirection.Z.ToString(CultureInfo.InvariantCulture)}));")
            Dim stiffenerLocalXId As Integer = entityId : entityId += 1

            ' Stiffener-weld direction ie N1-N2 direction
            sb.AppendLine($"#{entityId}= IFCDIRECTION(({localZDirection.X.ToString(CultureInfo.InvariantCulture)},{localZDirection.Y.ToString(CultureInfo.InvariantCulture)},{localZDirection.Z.ToString(CultureInfo.InvariantCulture)}));")
            Dim stiffenerLocalZId As Integer = entityId : entityId += 1

            ' Create coordinate system for stiffener with both axes
            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{stiffenerOriginId},#{stiffenerLocalXId},#{stiffenerLocalZId});")
            Dim stiffenerCoordSystemId As Integer = entityId : entityId += 1

            ' Link to storey
            ' add local placement
            sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{stiffenerCoordSystemId});")
            ' Kept so the plate can reference this local placement rather than the bare axis
            ' placement.
            stiffenerMidPointLocalPlacementId = entityId
            entityId += 1

            ' Create local coordinate system for the extrusion (stiffener local coordinates)
            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim extrusionOriginId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")  ' Extrusion direction (local Z)
            Dim localZId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")  ' Local X direction
            Dim localXId As Integer = entityId : entityId += 1

            ' Identity frame: the solid is defined in the plate placement's own axes.
            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{extrusionOriginId},#{localZId},#{localXId});")
            Dim extrusionPlacementId As Integer = entityId : entityId += 1

            ' Create extruded solid
            sb.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{extrusionPlacementId},#{localZId},{thickness.ToString("F6")});")
            Dim solidId As Integer = entityId : entityId += 1

            ' Create shape representation
            sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeId As Integer = entityId : entityId += 1

            ' Create product definition shape
            sb.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeId}));")
            Dim productDefinitionId As Integer = entityId : entityId += 1

            ' Create plate element
            sb.AppendLine($"#{entityId}= IFCPLATE('{GenerateIFCGUID()}',#4,'{If(stiffener.Name, "").Replace("'", "''")}','Stiffener plate for connection {If(connection.NAME, "").Replace("'", "''")}',$,#{stiffenerMidPointLocalPlacementId},#{productDefinitionId},$,.STIFFENER_PLATE.);")
            entityId += 1

            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Calculate stiffener placement in waler's local coordinate system
        ''' </summary>
        Private Shared Function CalculateStiffenerPlacementLocal(ByVal localX As Double, ByVal localY As Double, ByVal localZ As Double, ByVal theta As Double, ByRef entityId As Integer, ByVal storeyPlacementId As Integer, ByVal walerTransform As WalerCoordinateTransform) As String

            ' Writes a point, two directions, an axis placement and a local placement, in that
            ' order, and consumes five entity numbers.
            Dim sb As New System.Text.StringBuilder()

            ' Position point in waler's local coordinate system
            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({localX.ToString("F6")},{localY.ToString("F6")},{localZ.ToString("F6")}));")
            Dim localPointId As Integer = entityId : entityId += 1

            ' Directions from the waler's local axes
            sb.AppendLine($"#{entityId}= IFCDIRECTION(({walerTransform.LocalZAxis.X.ToString("F6")},{walerTransform.LocalZAxis.Y.ToString("F6")},{walerTransform.LocalZAxis.Z.ToString("F6")}));")
            Dim localZDirId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCDIRECTION(({walerTransform.LocalXAxis.X.ToString("F6")},{walerTransform.LocalXAxis.Y.ToString("F6")},{walerTransform.LocalXAxis.Z.ToString("F6")}));")
            Dim localXDirId As Integer = entityId : entityId += 1

            ' Create placement in waler's local coordinate system
            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{localPointId},#{localXDirId},#{localZDirId});")
            Dim localPlacementId As Integer = entityId : entityId += 1

            ' Create relative placement (local to storey)
            sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{localPlacementId});")
            entityId += 1

            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Export stiffener weld as a separate element
        ''' </summary>
        Private Shared Function ExportStiffenerWelds(ByVal stiffener As SteelStiffener, _
                                                   ByVal connection As SteelConnectionInstance, _
                                                   ByRef entityId As Integer, _
                                                   ByVal contextId As Integer, _
                                                   ByVal convDX As Double) As String

            Dim sb As New System.Text.StringBuilder()

            ' Get weld size
            Dim weldSize As Double = stiffener.Weld * convDX

            ' Create weld profile (circular for now)
            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim profileCenterId As Integer = entityId : entityId += 1

            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{profileCenterId},$);")
            Dim profilePlacementId As Integer = entityId : entityId += 1

            ' The last argument of IFCCIRCLEPROFILEDEF is the radius.
            sb.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'WeldProfile',#{profilePlacementId},{weldSize.ToString("F6")});")
            Dim profileId As Integer = entityId : entityId += 1

            ' Create fastener element (representing weld)
            sb.AppendLine($"#{entityId}= IFCFASTENER('{GenerateIFCGUID()}',#4,'Stiffener_Weld','Weld for stiffener {stiffener.Name}',$,$,$,$,.WELD.);")
            entityId += 1

            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Store stiffener material association using WALER material
        ''' </summary>
        Private Shared Sub StoreStiffenerMaterialAssociation(stiffenerId As Integer, ByVal waleSegment As WaleSegment, ByVal P3 As Project3D_Deep, ByVal description As String)
            Try
                ' Zero stays the material index unless the segment is section type 0 with an index
                ' inside WaleSections.
                Dim materialId As Integer = 0

                ' Get material from the waler segment
                If waleSegment.WalerSectionType = 0 AndAlso waleSegment.WL_Index >= 0 AndAlso
     waleSegment.WL_Index < P3.WaleSections?.Count Then
                    ' If WaleSections is Nothing, ?.Count yields Nothing, and VB treats the
                    ' resulting Nothing condition as false, so this line is not reached.
                    Dim waleSection As WaleSection = P3.WaleSections(waleSegment.WL_Index)
                    ' A negative steel material index on the section is clamped to 0.
                    materialId = Math.Max(waleSection.SteelMatIndex, 0)
                End If

                ' Use same material association method as waler
                StoreWalerMaterialAssociation(stiffenerId, materialId, description)

            Catch ex As Exception
                ' Failures are only logged, so one bad segment does not stop the export loop in
                ' the caller.
                Console.WriteLine($"Error storing stiffener material association: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Get all stiffener plate IDs for spatial containment
        ''' </summary>
        Public Shared Function GetAllStiffenerPlateIdsForSpatialContainment() As List(Of Integer)
            ' Returns a new list holding the current ids, so callers cannot change the shared
            ' StiffenerPlateIds through it.
            Return New List(Of Integer)(StiffenerPlateIds)
        End Function

        ''' <summary>
        ''' Clears stiffener plate storage
        ''' </summary>
        Public Shared Sub ClearStiffenerPlateStorage()
            ' ExportWalerStiffenerAssemblies_Clean only ever appends to StiffenerPlateIds, so ids
            ' build up across exports until this is called.
            StiffenerPlateIds.Clear()
        End Sub


    End Class

End Module

End Namespace
