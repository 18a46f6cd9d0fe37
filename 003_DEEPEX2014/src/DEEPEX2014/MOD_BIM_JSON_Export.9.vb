' Writes IFC STEP entity lines ("#n= IFC...;") for wale segments and their cover plates, numbering
' every entity from a ByRef counter that each emitted line advances, so later entities can
' reference earlier ones by number. ExportWaleSegments3D resets the shared caches (WaleProfiles,
' ConcreteProfiles, WalerProfileContentStorage, WalerAssemblies) and pre-generates one profile
' definition per section into WalerProfileContentStorage. It then calls ExportSingleWaleSegment3D
' for each segment. That method finds the segment's end nodes and end angles, dispatches on
' section type to the steel, concrete or timber exporters, and adds stiffener assemblies and stage
' assignments. InitializeWalerExport must run before anything touches the shared builder.
' ExportCoverPlate_DK emits one extruded plate, with an optional circular hole, at a stub end
' point.
Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports DeepEx2
Imports Elegant.Ui
Imports MathNet.Numerics.Statistics.Histogram
Imports ZedGraph

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Public Class ExportDeepEX3DtoJSONBIM

#Region "WALERS"

        ''' <summary>
        ''' Returns the IFC text for one cover plate and sets plateId to the IFCPLATE entity number.
        ''' Without an opening it emits 16 entities, so entityId grows by 16; with an opening it
        ''' emits 21. convDX scales plate sizes and convL scales the stub end point coordinates.
        ''' stubDirection, not the position, fixes the plate's orientation.
        ''' </summary>
        Private Shared Function ExportCoverPlate_DK(vc As SteelConnectionInstance, ByRef stubEndPoint As MOD_NodeClass.NODE, ByRef entityId As Integer, ByRef contextId As Integer,
                                              ByRef storeyPlacementId As Integer, ByRef plateId As Integer, ByRef P3 As Project3D_Deep, convL As Double, convDX As Double, ByRef stubDirection As MOD_NodeClass.NODE) As String
            Dim ifcContent As New StringBuilder

            ' Get plate properties
            Dim PLATE = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, vc.CoverPlateTag)

            ' An unknown cover plate tag yields an empty string and plateId 0, so callers can tell
            ' that no plate entity exists and nothing was numbered.
            If PLATE Is Nothing Then
                plateId = 0
                Return ""
            End If

            ' === SOLID PROFILE DIMENSIONS ===
            Dim platePlanWidth, platePlanLength, plateThickness As Double
            ' Thickness is t1 in converted units, e.g. t1 0.02 with convDX 0.3048 gives 0.006096.
            plateThickness = PLATE.t1 * convDX

            ' Determine profile based on shape type
            Select Case PLATE.ShapeType
                ' Shape type 0, and any unknown type in Case Else, gives a square profile B by B.
                Case 0 ' Rectangular
                    platePlanLength = PLATE.B * convDX
                    platePlanWidth = PLATE.B * convDX

                ' A trapezium is still written as a rectangle, B long and Btop wide; no tapered
                ' profile is produced.
                Case 1 ' Trapezium
                    platePlanLength = PLATE.B * convDX
                    platePlanWidth = PLATE.Btop * convDX

                Case Else
                    platePlanLength = PLATE.B * convDX
                    platePlanWidth = PLATE.B * convDX
            End Select

            ' Apply minimum width for base plate
            If platePlanLength < 0.001 Then platePlanLength = 0.15
            ' Any size below 0.001 (zero or unset) is replaced by a default of 0.15 for plan sizes
            ' and 0.02 for thickness, so the solid never collapses to zero volume.
            If platePlanWidth < 0.001 Then platePlanWidth = 0.15
            If plateThickness < 0.001 Then plateThickness = 0.02

            ' Create 2D profile 
            ifcContent.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0));", entityId))
            ' Every entity follows one pattern: write it at the current entityId, keep that
            ' number, then increment. Later lines refer to the kept numbers, so emission order
            ' must not change.
            Dim profilePositionPointId As Integer = entityId
            entityId += 1

            ' The 2D placement has no direction ($), so the profile uses its default axes centred
            ' on the origin point.
            ifcContent.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT2D(#{1},$);",
                               entityId, profilePositionPointId))
            Dim profilePositionId As Integer = entityId
            entityId += 1

            ' The plate tag goes inside a STEP string, so single quotes are doubled; a null tag
            ' becomes an empty name suffix.
            ifcContent.AppendLine(String.Format("#{0}= IFCRECTANGLEPROFILEDEF(.AREA.,'CoverPlate_{1}',#{2},{3},{4});",
                                   entityId, If(PLATE.TAG, "").Replace("'", "''"),
                                   profilePositionId,
                                   platePlanLength.ToString("F6"), platePlanWidth.ToString("F6")))
            Dim profileId As Integer = entityId
            entityId += 1

            ' Use the provided stub direction instead of reverse engineering from position
            Dim plateXaxis As New MOD_NodeClass.NODE

            ' Normalize the stub direction vector to get the local X-axis for the plate
            Dim dirMagnitude As Double = Math.Sqrt(stubDirection.X ^ 2 + stubDirection.Y ^ 2 + stubDirection.Z ^ 2)

            ' A stub direction shorter than 1e-5 cannot be normalised, so the global X axis is
            ' used instead.
            If dirMagnitude > 0.00001 Then
                plateXaxis.X = stubDirection.X / dirMagnitude
                plateXaxis.Y = stubDirection.Y / dirMagnitude
                plateXaxis.Z = stubDirection.Z / dirMagnitude
            Else
                ' Fallback if direction is degenerate
                plateXaxis.X = 1.0
                plateXaxis.Y = 0.0
                plateXaxis.Z = 0.0
            End If

            ' Calculate Z-axis (plate normal) - perpendicular to X-axis, pointing up
            Dim plateZaxis As New MOD_NodeClass.NODE
            ' If the plate X axis is nearly vertical (|Z| > 0.8), its horizontal perpendicular
            ' would be tiny or zero, so global X is taken as the normal instead.
            If Math.Abs(plateXaxis.Z) > 0.8 Then
                plateZaxis.X = 1.0
                plateZaxis.Y = 0.0
                plateZaxis.Z = 0.0
            Else
                ' Otherwise the normal is X turned 90° in plan, (−y, x, 0). For example, X =
                ' (1,0,0) gives Z = (0,1,0).
                plateZaxis.X = -plateXaxis.Y
                plateZaxis.Y = plateXaxis.X
                plateZaxis.Z = 0.0

                ' With |X.Z| ≤ 0.8, the XY length of a unit X is at least 0.6, so this division is
                ' well defined. For example, X = (0.6,0,0.8) gives (0,0.6,0), with magZ 0.6, which
                ' becomes (0,1,0).
                Dim magZ As Double = Math.Sqrt(plateZaxis.X ^ 2 + plateZaxis.Y ^ 2)
                If magZ > 0.00001 Then
                    plateZaxis.X /= magZ
                    plateZaxis.Y /= magZ
                End If
            End If

            ' Calculate Y-axis = X-axis × Z-axis (cross product)
            Dim plateYaxis As New MOD_NodeClass.NODE
            ' Y = X × Z completes a right-handed frame. For example, X (1,0,0) and Z (0,1,0) give
            ' Y (0,0,1).
            plateYaxis.X = plateXaxis.Y * plateZaxis.Z - plateXaxis.Z * plateZaxis.Y
            plateYaxis.Y = plateXaxis.Z * plateZaxis.X - plateXaxis.X * plateZaxis.Z
            plateYaxis.Z = plateXaxis.X * plateZaxis.Y - plateXaxis.Y * plateZaxis.X

            ' Rotate the plate normal so the plate lies vertically
            Mod_Math.Rotate_Coordinates(plateZaxis, 0, 0, Math.PI / 2) 'ONLY THE Z AXIS IS ROTATED

            ' Create axis placement (using original coordinates)
            ifcContent.AppendLine(String.Format(System.Globalization.CultureInfo.InvariantCulture, "#{0}= IFCCARTESIANPOINT(({1},{2},{3}));",
                           entityId, stubEndPoint.X * convL, stubEndPoint.Y * convL, stubEndPoint.Z * convL))
            ' The plate origin is the stub end point in model units times convL, written with
            ' invariant culture so decimals use a dot.
            Dim plateOriginId As Integer = entityId
            entityId += 1

            ' This axis is the normal after the quarter-turn applied above, while the reference
            ' direction below was derived from the normal before that turn.
            ifcContent.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));",
                               entityId, plateZaxis.X, plateZaxis.Y, plateZaxis.Z))
            Dim plateAxisId As Integer = entityId
            entityId += 1

            ifcContent.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));",
                               entityId, plateYaxis.X, plateYaxis.Y, plateYaxis.Z))
            Dim plateRefAxisId As Integer = entityId
            entityId += 1

            ' The 3D placement combines origin, axis and reference direction into the plate's own
            ' frame.
            ifcContent.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});",
                                   entityId, plateOriginId, plateAxisId, plateRefAxisId))
            Dim plateAxisPlacementId As Integer = entityId
            entityId += 1

            ' Create local placement for the plate relative to storey
            ifcContent.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});",
                               entityId, storeyPlacementId, plateAxisPlacementId))
            ' The placement is relative to the storey placement, so the plate moves with the
            ' storey.
            Dim platePlacementId As Integer = entityId
            entityId += 1

            ' Create placement for extrusion (local to plate)
            ifcContent.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,0.0));", entityId))
            ' The extrusion frame is the identity inside the plate frame, so the rectangle is
            ' swept along the plate's local Z.
            Dim extrudeLocationId As Integer = entityId
            entityId += 1

            ifcContent.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,0.0,1.0));", entityId))
            ' This direction entity serves twice: as the placement axis and as the extrusion
            ' direction of both the plate and the hole.
            Dim extrudeDirId As Integer = entityId
            entityId += 1

            ifcContent.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0,0.0));", entityId))
            Dim extrudeRefDirId As Integer = entityId
            entityId += 1

            ifcContent.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});",
                                   entityId, extrudeLocationId, extrudeDirId, extrudeRefDirId))
            Dim extrudeAxisId As Integer = entityId
            entityId += 1

            ' WALER-STYLE: Create extruded area solid
            ifcContent.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#{3},{4});",
                                   entityId, profileId, extrudeAxisId, extrudeDirId, plateThickness))
            ' The solid sweeps the rectangle by plateThickness, after the minimum above has been
            ' applied.
            Dim extrudedSolidId As Integer = entityId
            entityId += 1

            ' The representation points at this id; it is replaced by the boolean result when a
            ' hole is cut.
            Dim currentBodyId As Integer = extrudedSolidId

            ' === OPENING (if specified) ===
            If PLATE.HasOpening AndAlso PLATE.Dopen > 0 Then

                ' The radius is half of Dopen after unit conversion. IFCCIRCLEPROFILEDEF takes a
                ' radius. Example: Dopen 0.05 with convDX 1 gives 0.025.
                Dim openingRadius As Double = PLATE.Dopen * convDX / 2 ' Diameter to radius conversion

                ' Create 2D profile for circular opening
                ifcContent.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0));", entityId))
                ' The hole sits at the profile origin, i.e. the centre of the rectangle, and uses
                ' the same extrusion frame.
                Dim openingPointId As Integer = entityId
                entityId += 1

                ifcContent.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT2D(#{1},$);",
                                   entityId, openingPointId))
                Dim openingProfilePositionId As Integer = entityId
                entityId += 1

                ifcContent.AppendLine(String.Format("#{0}= IFCCIRCLEPROFILEDEF(.AREA.,'Opening',#{1},{2});",
                                       entityId, openingProfilePositionId,
                                       openingRadius.ToString("F6")))
                Dim openingProfileId As Integer = entityId
                entityId += 1

                ' Extrude opening with slightly larger thickness than plate to ensure full cut
                ifcContent.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#{3},{4});",
                                       entityId, openingProfileId, extrudeAxisId, extrudeDirId,
                                       plateThickness + 0.001)) ' Slightly larger to ensure clean cut
                ' The cutter is 0.001 thicker than the plate and starts at the same face, so it
                ' passes through the far face.
                Dim openingSolidId As Integer = entityId
                entityId += 1

                ' Create boolean subtraction operation (plate - opening)
                ifcContent.AppendLine(String.Format("#{0}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{1},#{2});",
                                       entityId, extrudedSolidId, openingSolidId))
                ' The difference result, plate minus hole, becomes the body written in the shape
                ' representation.
                currentBodyId = entityId
                entityId += 1

            End If

            ' Create shape representation
            Dim representationType As String = If(PLATE.HasOpening AndAlso PLATE.Dopen > 0, "Clipping", "SweptSolid")
            ' The representation type uses the same test as the opening branch, so 'Clipping' is
            ' written only when a boolean result is the body, and 'SweptSolid' otherwise.
            ifcContent.AppendLine(String.Format("#{0}= IFCSHAPEREPRESENTATION(#{1},'Body','{2}',(#{3}));",
                                   entityId, contextId, representationType, currentBodyId))
            Dim shapeRepId As Integer = entityId
            entityId += 1

            ' Wrap in product representation
            ifcContent.AppendLine(String.Format("#{0}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{1}));",
                                   entityId, shapeRepId))
            ' The product definition wraps the single body representation; the IFCPLATE links to
            ' it and to the local placement.
            Dim productDefId As Integer = entityId
            entityId += 1

            ' Create the plate element 
            Dim plateGuid As String = GenerateIFCGUID()
            ' The name joins the connection tag and the plate tag; quotes are doubled when it is
            ' written.
            Dim plateName As String = $"CoverPlate_{vc.TAG}_{PLATE.TAG}"

            ifcContent.AppendLine(String.Format("#{0}= IFCPLATE('{1}',#4,'{2}','DeepEX Cover Plate',$,#{3},#{4},$);",
                                   entityId, plateGuid, plateName.Replace("'", "''"), platePlacementId, productDefId))

            ' plateId is returned to the caller by reference and is also the key for the material
            ' association.
            plateId = entityId
            entityId += 1

            ' Assign material 
            Dim materialIndex As Integer = PLATE.SteelMatIndex
            ' The material link is recorded here by element id and steel material index, not
            ' written into this text.
            Call StoreConnectorMaterialAssociation(plateId, materialIndex, plateName, "CoverPlate")

            Return ifcContent.ToString()
        End Function

        ''' <summary>
        ''' Empties WalerMaterialAssociations so links recorded for entity numbers of a previous
        ''' export are not written again.
        ''' </summary>
        Public Shared Sub ClearWalerMaterialAssociations()

            ' Clear the material associations list to start fresh for each export
            WalerMaterialAssociations.Clear()

        End Sub

        ''' <summary>
        ''' Creates the shared profile dictionary and content builder only when they are Nothing;
        ''' later Clear and Append calls would fail on Nothing, so this must run first.
        ''' </summary>
        Private Shared Sub InitializeWalerExport()

            If WaleProfiles Is Nothing Then
                WaleProfiles = New Dictionary(Of String, Integer)()
            End If

            If WalerProfileContentStorage Is Nothing Then
                WalerProfileContentStorage = New System.Text.StringBuilder()
            End If

        End Sub

        ''' <summary>
        ''' Appends profile text to the shared builder; InitializeWalerExport must have run before
        ''' this.
        ''' </summary>
        Private Shared Sub StoreWalerProfileContent(ByVal content As String)

            WalerProfileContentStorage.Append(content)

        End Sub

        ''' <summary>
        ''' Returns the stored profile text and empties the builder, so a second call returns ""
        ''' until more is stored.
        ''' </summary>
        Public Shared Function GetStoredWalerProfileContent() As String

            Dim content = WalerProfileContentStorage.ToString()
            WalerProfileContentStorage.Clear()
            Return content

        End Function

        ''' <summary>
        ''' Returns profile definitions followed by segment instances for all wale segments.
        ''' EntityID is advanced by everything emitted, and waleSegmentIds ends up holding the
        ''' positive waler ids produced. Profiles are generated first, so their entity numbers are
        ''' lower than those of the instances that reference them.
        ''' </summary>
        Public Shared Function ExportWaleSegments3D(ByRef P3 As Project3D_Deep, ByRef EntityID As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef waleSegmentIds As List(Of Integer)) As String

            Dim waleSegmentInstances As New StringBuilder

            ' Makes sure the shared objects exist before the Clear calls below.
            InitializeWalerExport()

            ' Clear the list 
            waleSegmentIds.Clear()
            ' Cached profile ids belong to a previous file's numbering, so the caches are reset
            ' for each export.
            WaleProfiles.Clear()
            ConcreteProfiles.Clear()
            WalerProfileContentStorage = New System.Text.StringBuilder()
            WalerAssemblies.Clear()

            ' With no segments, the method returns "" after the resets, leaving waleSegmentIds
            ' empty.
            If P3.WaleSegments Is Nothing OrElse P3.WaleSegments.Count = 0 Then
                Return ""
            End If

            ' For English units the factor also converts feet to metres, e.g. ConvDX 1 becomes
            ' 0.3048.
            Dim convDX = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = eUnitSystem.English Then
                convDX *= 0.3048
            End If

            ' Pre-generate all unique Waler profiles
            For Each segment In P3.WaleSegments
                ' Segments whose WL_Index is outside WaleSections are skipped in this pre-pass.
                If segment.WL_Index >= 0 AndAlso segment.WL_Index < P3.WaleSections.Count Then
                    Select Case segment.WalerSectionType
                        ' Steel profiles are created with the WaleProfiles dictionary and the
                        ' "WALERSEC_" prefix, and their text goes into the shared storage,
                        ' consuming entity ids now.
                        Case 0 ' Steel
                            Dim walSec = P3.WaleSections(segment.WL_Index)
                            GetOrCreateSteelBeamProfile(walSec.BM, EntityID, convDX, WaleProfiles, WalerProfileContentStorage, "WALERSEC_")

                        ' Hydraulic walers create no profile here.
                        Case 1 ' Hydraulic (has no profile)

                        Case 2 ' Timber
                            ' For timber, WL_Index indexes TimberWalerSections, so it is also
                            ' bounds-checked against that list.
                            If segment.WL_Index < P3.TimberWalerSections.Count Then
                                Dim timberSection = P3.TimberWalerSections(segment.WL_Index)

                                GetOrCreateTimberProfile(timberSection, EntityID, convDX, WalerProfileContentStorage, "TIMBER_WALER_")
                            End If

                        ' Concrete wale types take the concrete section (SL) of the wale section
                        ' and store its profile with the "CONC_WALER_" prefix.
                        Case 3 ' Concrete
                            Dim walSec = P3.WaleSections(segment.WL_Index)
                            Dim concreteSection = walSec.SL


                            GetOrCreateConcreteProfile(concreteSection, EntityID, convDX, WalerProfileContentStorage, "CONC_WALER_")

                    End Select

                End If

            Next

            ' Generate product instances for each segmented
            For Each S In P3.WaleSegments

                ' Each segment is isolated: an exception is logged and the loop continues. Entity
                ' numbers already consumed stay consumed, and that segment's partial text is
                ' dropped.
                Try

                    ' Starts at 0 so only a waler id actually set by the exporter (> 0) is
                    ' collected.
                    Dim currentWalerId As Integer = 0
                    ' Export wale segments
                    Dim waleSegIFC As String = ExportSingleWaleSegment3D(S, P3, EntityID, contextId, storeyPlacementId, currentWalerId)

                    ' Add the geometry/solid to the product instances
                    If Not String.IsNullOrEmpty(waleSegIFC) Then
                        waleSegmentInstances.AppendLine(waleSegIFC)
                        ' A segment can return text without a positive id; its text is kept but no
                        ' id is listed.
                        If currentWalerId > 0 Then waleSegmentIds.Add(currentWalerId)
                    End If

                Catch ex As Exception
                    Console.WriteLine($"Error exporting wale segment: {ex.Message}")

                End Try

            Next

            ' Combine all profiles and instances
            Dim completeWaleSegmentDefinitions As New StringBuilder

            ' First add all unique profile geometries
            Dim WaleSegmentGeometryDefinitions = GetStoredWalerProfileContent()

            ' The geometry definitions are read and cleared from the shared storage here, after
            ' all segments may have added to it.
            If Not String.IsNullOrEmpty(WaleSegmentGeometryDefinitions) Then
                completeWaleSegmentDefinitions.AppendLine(WaleSegmentGeometryDefinitions)
            End If

            ' Then add all solid instance creations (that use the profiles)
            If waleSegmentInstances.Length > 0 Then
                completeWaleSegmentDefinitions.Append(waleSegmentInstances.ToString())
            End If

            ' Return the combined result
            Return completeWaleSegmentDefinitions.ToString()

        End Function

        ''' <summary>
        ''' Exports one wale segment and returns its IFC text, or "" when nodes are missing or the
        ''' type has no export here. walerId is set by the section exporter that is called.
        ''' </summary>
        Public Shared Function ExportSingleWaleSegment3D(ByRef S3 As WaleSegment, ByRef P3 As Project3D_Deep, ByRef EntityID As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef walerId As Integer) As String

            Dim S_Node As New MOD_NodeClass.NODE
            Dim E_Node As New MOD_NodeClass.NODE
            Dim sX, sY As Double
            ' convL scales lengths from ConvDX; convDX is 1 for metric and 0.3048 for English. For
            ' example, English with ConvDX 1 gives convL 0.3048 and convDX 0.3048.
            Dim convL As Double = P3.GeneralInfo.ConvDX
            Dim convDX As Double = 1.0
            If P3.GeneralInfo.UnitSystem = eUnitSystem.English Then convL *= 0.3048 : convDX = 0.3048

            ' Reset first so every early "" return leaves walerId at 0.
            walerId = 0

            ' Find the distance in-between the Nodes that make up the waler segment
            Dim WSegNodes As List(Of MOD_NodeClass.NODE) = S3.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)

            ' A start and an end node are both required.
            If WSegNodes Is Nothing Then Return ""
            If WSegNodes.Count <= 1 Then Return ""

            Dim angleS, angleE As Double
            ' angleS and angleE are returned by reference and drive the end rotations below.
            Call S3.SetStartEndAngles(P3.WaleSections, WSegNodes(0), WSegNodes(1), P3.GeneralInfo, P3.HydraulicWalers, P3, angleS, angleE)

            ' begin by evaluating the distance between nodes and stating where we design the profile extrusion from

            S_Node = WSegNodes.Item(0).Clone

            ' Clones keep the node list unchanged when the nodes are offset further down.
            E_Node = WSegNodes.Item(1).Clone

            ' D_Ex normalises the start-to-end vector into the unit direction x_Node.
            Dim D_Ex = Mod_Math.Node_Distance(E_Node, S_Node)
            Dim x_Node As New MOD_NodeClass.NODE(False) With {
                .X = ((E_Node.X - S_Node.X) / D_Ex),
                .Y = ((E_Node.Y - S_Node.Y) / D_Ex),
                .Z = ((E_Node.Z - S_Node.Z) / D_Ex)
            }

            ' RotAngle is the segment's plan angle from the start node to the end node.
            Dim RotAngle As Double = Mod_Math.FindAnglefromX(S_Node, E_Node)

            ' sX and sY start at 0, so these lines assign them. For example, RotAngle 0 and angleS
            ' 0 give sX = π/2; with angleE 0, sY = −π/2.
            sX += ((RotAngle + Math.PI / 2) - angleS)
            sY += ((RotAngle - Math.PI / 2) - angleE)

            ' -------------------------------------------------------------
            ' Capture *all* coordinate axes before we start rotating them
            ' -------------------------------------------------------------
            Dim xaxisX As MOD_NodeClass.NODE = x_Node.Clone        ' local X‑axis

            ' The start-side axis points backwards, from the end toward the start.
            xaxisX.X *= -1
            xaxisX.Y *= -1
            xaxisX.Z *= -1

            ' any future rotations (e.g. 3‑D steel‑beam version) use these same axis objects
            ' -------------------------------------------------------------

            If angleS <> 0 Then
                ' The start axis is rotated only when a start angle exists.
                Call Mod_Math.Rotate_Coordinates(xaxisX, 0, 0, Mod_Math.RAD(sX))
            End If

            ' The end-side axis keeps the forward direction and is rotated only for a nonzero end
            ' angle.
            Dim x_NodeYRot As MOD_NodeClass.NODE = x_Node.Clone         ' local Y‑axis (pre‑rot)

            If angleE <> 0 Then
                Call Mod_Math.Rotate_Coordinates(x_NodeYRot, 0, 0, Mod_Math.RAD(sY))
            End If


            ' ── START‑node lnode (normal to xaxisX, in XY plane) ──────────────────────────
            Dim lNodeStartX As New MOD_NodeClass.NODE With {
                .X = Math.Cos(sX),
                .Y = Math.Sin(sX),
                .Z = 1.0
            }
            Dim xaxisZ As New MOD_NodeClass.NODE With {
                .X = 0.0,
                .Y = 0.0,
                .Z = 1.0
            }


            ' ── END‑node lnode (same normal, different angle) ─────────────────────────────
            Dim lNodeEndX As New MOD_NodeClass.NODE With {
                .X = Math.Cos(sY),
                .Y = Math.Sin(sY),
                .Z = 1.0
            }
            Dim xaxisZE As New MOD_NodeClass.NODE With {
                .X = 0.0,
                .Y = 0.0,
                .Z = 1.0
            }

            ' Round node coordinates to avoid numerical precision issues
            lNodeStartX.X = Math.Round(lNodeStartX.X, 8)
            ' Rounding to 8 places removes tiny trig residues, e.g. cos(π/2) ≈ 6e−17 becomes 0, so
            ' sX = π/2 gives (0,1,1). These vectors, with Z fixed at 1, are passed to the
            ' exporters for the start and end.
            lNodeStartX.Y = Math.Round(lNodeStartX.Y, 8)
            lNodeEndX.X = Math.Round(lNodeEndX.X, 8)
            lNodeEndX.Y = Math.Round(lNodeEndX.Y, 8)


            ' Dispatches on the segment's waler type: 0 wale section, 1 hydraulic, 2 timber, 3
            ' returns "".
            Select Case S3.WalerSectionType

                Case 0
                    ' An out-of-range index skips the whole branch and ends at the final ""
                    ' return.
                    If S3.WL_Index >= 0 AndAlso S3.WL_Index < P3.WaleSections.Count Then
                        Dim waleAngle = S3.Return_WalerSectionAngle(P3.DesignSections, P3.WallPerimeters, P3.WaleSections)
                        Dim walerSection = P3.WaleSections(S3.WL_Index)
                        ' Both nodes are shifted by half the plan width along RotAngle − π/2, so
                        ' the extrusion axis runs along the section's centre.
                        Dim offsetCentre = (S3.Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, S3.WL_Index, P3) / 2)

                        Call Mod_Math.OffSetNodeRAD(S_Node, offsetCentre, (RotAngle - Math.PI / 2), 0)
                        Call Mod_Math.OffSetNodeRAD(E_Node, offsetCentre, (RotAngle - Math.PI / 2), 0) 'spacing seperates the waler segments 

                        Select Case walerSection.Type

                            Case 0 'STEEL BEAM CHOSEN AS WALER SECTION
                                Select Case walerSection.BM.Type


                                    ' I-shaped sections take this branch; any other steel type not
                                    ' listed returns "" at the end.
                                    Case TypeSectionSTEEL.HEA, TypeSectionSTEEL.HEB, TypeSectionSTEEL.IPE, TypeSectionSTEEL.IPETASA

                                        ' For HEA/HEB/IPE/IPETASA use the 3D function for correct orientation
                                        Dim SteelProfileResult As String = ""
                                        Dim resultId As Integer = -1

                                        ' Multiple beams are used only when the flag is set and
                                        ' nBeams > 1; otherwise a single cached-profile beam is
                                        ' written.
                                        If walerSection.UseMultipleBeams And walerSection.nBeams > 1 Then

                                            SteelProfileResult = ExportMultipleSteelHBeams3D_Waler(S3, walerSection, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, lNodeStartX, lNodeEndX, True, True, resultId)

                                        Else
                                            ' Use cached profile version for storey container reference
                                            SteelProfileResult = ExportSteelHBeam3D_WithCutsWaler_CachedProfile(S3, walerSection, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, lNodeStartX, lNodeEndX, True, True, False, resultId)
                                        End If

                                        ' A stage assignment is stored only when geometry was
                                        ' produced, using the walerId just set by the exporter.
                                        If SteelProfileResult <> "" Then
                                            ' Store stage assignment based on waler's phase count using the generated walerId
                                            Call StoreWaleStageAssignmentAuto(walerId, S3, P3.MaxNumberOfStages())
                                        End If

                                        ' Export aligned stiffener/bracket assemblies for clean tilted edges
                                        Dim stiffenerConnections = SteelConnectionInstance.ReturnListForWaleTag(P3.SteelConnections, S3.Tag)

                                        ' Stiffener and bracket assemblies matching this wale's
                                        ' tag are appended to the beam text and tied to the same
                                        ' walerId.
                                        If stiffenerConnections IsNot Nothing Then
                                            Dim stiffenerIFC = ExportWalerStiffenerAssemblies_Clean(stiffenerConnections, S3, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, convDX, convL)

                                            If Not String.IsNullOrEmpty(stiffenerIFC) Then
                                                SteelProfileResult += stiffenerIFC
                                            End If
                                        End If

                                        Return SteelProfileResult


                                    ' Channels use the double-channel exporter for multiple beams
                                    ' and otherwise the same single cached-profile beam exporter.
                                    Case TypeSectionSTEEL.UNP
                                        ' For channel sections use the 3D function for correct orientation
                                        Dim SteelProfileResult As String = ""
                                        Dim resultId As Integer = -1

                                        Dim cClear As Double

                                        If walerSection.UseMultipleBeams And walerSection.nBeams > 1 Then
                                            cClear = walerSection.Cclear * convL
                                            SteelProfileResult = ExportDoubleSteelChannelBeams3D_Waler(S3, walerSection, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, lNodeStartX, lNodeEndX, True, True, 0.0, resultId)
                                        Else
                                            ' Use cached profile version for storey container reference
                                            SteelProfileResult = ExportSteelHBeam3D_WithCutsWaler_CachedProfile(S3, walerSection, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, lNodeStartX, lNodeEndX, True, True, False, resultId)

                                        End If

                                        If SteelProfileResult <> "" Then
                                            ' Store stage assignment based on waler's phase count using the generated walerId
                                            Call StoreWaleStageAssignmentAuto(walerId, S3, P3.MaxNumberOfStages())
                                        End If

                                        ' Export aligned stiffener/bracket assemblies for clean tilted edges
                                        Dim stiffenerConnections = SteelConnectionInstance.ReturnListForWaleTag(P3.SteelConnections, S3.Tag)

                                        If stiffenerConnections IsNot Nothing Then
                                            Dim stiffenerIFC = ExportWalerStiffenerAssemblies_Clean(stiffenerConnections, S3, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, convDX, convL)

                                            If Not String.IsNullOrEmpty(stiffenerIFC) Then
                                                SteelProfileResult += stiffenerIFC
                                            End If

                                        End If

                                        Return SteelProfileResult

                                End Select


                            ' A concrete wale section is written fully detailed, and gets a stage
                            ' assignment if any text was produced.
                            Case 1 ' Concrete

                                Dim ConcreteProfileResult As String = ""
                                Dim concreteSection = walerSection.SL

                                ConcreteProfileResult = ExportConcreteWaler3D_WithCuts(S3, concreteSection, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, lNodeStartX, lNodeEndX, True, True, ExportDeepEX3DtoJSONBIM.ReinforcementDetailLevel.FullyDetailed)

                                If ConcreteProfileResult <> "" Then
                                    ' Store stage assignment based on waler's phase count using the generated walerId
                                    Call StoreWaleStageAssignmentAuto(walerId, S3, P3.MaxNumberOfStages())
                                End If

                                Return ConcreteProfileResult

                        End Select

                    End If

                Case 1

                    ' Hydraulic segments produce no text here, so walerId stays 0.
                    Return "" ' For now we will let the HydraulicSupport function handle spawning hydraulic supports for teh REAL BIM MODEL


                Case 2 ' Timber

                    Dim TimberProfileResult As String = ""
                    ' For timber, WL_Index indexes TimberWalerSections.
                    Dim timberSection = P3.TimberWalerSections(S3.WL_Index)

                    ' The timber result is returned directly, with no stage assignment or
                    ' stiffener step.
                    Return ExportTimberWaler3D_WithCuts(S3, timberSection, S_Node, E_Node, P3, EntityID, contextId, storeyPlacementId, walerId, lNodeStartX, lNodeEndX, True, True, ExportDeepEX3DtoJSONBIM.ReinforcementDetailLevel.FullyDetailed)


                Case 3

                    Return ""


            End Select

            ' Reached for type 0 when the index is out of range or the steel type matches no case,
            ' and for any unknown waler type.
            Return "" ' Return nothing in all other cases

        End Function

#End Region

    End Class

End Module
End Namespace
