' Builds IFC STEP entity text for a DeepEX strut together with the H-beam connectors and optional
' cover plates that join it to its wale segments, returning each block as a string for the caller
' to write out. ExportSingleStrutWithConnectors3D exports the main strut through
' ExportSingleStrut3D, then calls ExportStrutConnection once for the start wale and once for the
' end wale. ExportStrutConnection calls ExportConnectorElementWithCutting_DK and, for cover-plate
' connections, ExportCoverPlate_DK. Every function shares one ByRef entity counter: each emitted
' line takes the current number as its "#id" and then increments it, so later lines can reference
' earlier ones. Created element ids are passed back through ByRef arguments so callers can group
' them under IFCELEMENTASSEMBLY and IFCRELAGGREGATES records.
Imports Newtonsoft.Json
Imports System.Data
Imports System.Reflection
Imports System.Text
Imports System.Text.Json.Serialization


Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM


        ' Shared StringBuilder for storing profile definitions that must go in INPUT_TO_JSON section


        ''' <summary>
        ''' Export Connector Element (H-Beam) with cutting for connection to vertical or diagonal strut
        ''' </summary>
        Public Shared Function ExportConnectorElementWithCutting_DK(ByRef vc As SteelConnectionInstance,
                                                          ByRef NN1 As NODE, ByRef NN2 As NODE,
                                                          ByRef P3 As Project3D_Deep,
                                                          ByRef entityId As Integer, ByRef contextId As Integer,
                                                          ByRef storeyPlacementId As Integer, ByRef strutId As Integer,
                                                          ByRef globalCutVectorStart As NODE,
                                                          ByRef globalCutVectorEnd As NODE, ByRef IsStart As Boolean, Optional AllowCutStart As Boolean = True, Optional AllowCutEnd As Boolean = False) As String
            ' Export connector element with cutting based on strut push direction only

            Dim sb As New System.Text.StringBuilder

            ' Locations (convL) and section sizes (convDX) are scaled separately; for the feet
            ' unit system both gain the 0.3048 feet-to-metre factor, so a ConvDX of 1 becomes
            ' 0.3048.
            Dim convL, convDX As Double
            convL = 1
            convDX = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = UnitSystem._ft_inch_pound__Feet__Pounds__Fahrenheit1_ Then
                convL = 0.3048
                convDX = convDX * 0.3048
            End If

            ' The "START_" or "END_" prefix is passed to GetOrCreateConnectorProfile together with
            ' the beam data when the profile id is fetched or created.
            Dim prefix = "START_"

            If IsStart = False Then
                prefix = "END_"
            End If

            ' Get or create connector profile based on actual h-beam properties
            Dim connectorProfileId As Integer = GetOrCreateConnectorProfile(vc, entityId, convDX, prefix)

            ' Store reference to the connector beam
            Dim connectorBeam As SteelBeam = vc.ConnectorBeam

            ' H-BEAM CONNECTOR GEOMETRY (for length calculation)
            connectorBeam.IsFlat = True
            ' Section sizes use convDX because they belong to the beam library rather than to
            ' model coordinates. Any value at or near zero is replaced by the fixed metre defaults
            ' below, so later geometry always has a nonzero size.
            Dim D As Double = connectorBeam.D * convDX
            Dim BF As Double = connectorBeam.bf * convDX
            Dim TW As Double = connectorBeam.tw * convDX
            Dim TF As Double = connectorBeam.tf * convDX

            ' Validate dimensions (use smaller defaults than creation functions)
            If D < 0.001 Then D = 0.2  ' Default 200mm height (smaller than creation defaults)
            If BF < 0.001 Then BF = 0.1  ' Default 100mm width
            If TW < 0.00001 Then TW = 0.01  ' Default 10mm web thickness
            If TF < 0.00001 Then TF = 0.01  ' Default 10mm flange thickness

            ' Calculate cut length from the larger profile dimension
            Dim CutLength = Math.Max(D, BF)

            ' Each allowed cut adds CutLength of extra material at that end, which the clipping
            ' step below then trims at an angle. For example, a 2.0 m node distance with D=0.3 and
            ' BF=0.15 gives 2.3 m when only the start cut is allowed.
            Dim connectorLength As Double = Mod_Math.Node_Distance(NN2, NN1) * convL

            If AllowCutStart = True Then
                connectorLength = connectorLength + CutLength
            End If

            If AllowCutEnd = True Then
                connectorLength = connectorLength + CutLength
            End If

            ' The direction is scaled by convL so that its length matches the converted node
            ' distance computed above.
            Dim connectorDirection_Vector As New NODE(False)
            connectorDirection_Vector.X = NN2.X - NN1.X
            connectorDirection_Vector.Y = NN2.Y - NN1.Y
            connectorDirection_Vector.Z = NN2.Z - NN1.Z
            connectorDirection_Vector.X *= convL
            connectorDirection_Vector.Y *= convL
            connectorDirection_Vector.Z *= convL
            Dim connectorLength_Vector As Double = Math.Sqrt(connectorDirection_Vector.X ^ 2 + connectorDirection_Vector.Y ^ 2 + connectorDirection_Vector.Z ^ 2)

            ' Calculate direction vectors for connector element
            Dim connectorDir_norm As New NODE(False)
            ' Normalising gives the extrusion axis. If NN1 and NN2 coincide, the length is zero
            ' and these Double divisions produce NaN instead of raising an error.
            connectorDir_norm.X = connectorDirection_Vector.X / connectorLength_Vector
            connectorDir_norm.Y = connectorDirection_Vector.Y / connectorLength_Vector
            connectorDir_norm.Z = connectorDirection_Vector.Z / connectorLength_Vector

            ' IsFlat is set to True a few lines above, so the reference direction used here is
            ' global Z (0,0,1).
            Dim defaultAxis As New NODE(False)
            If connectorBeam.IsFlat Then
                defaultAxis.X = 0
                defaultAxis.Y = 0
                defaultAxis.Z = 1
            Else
                defaultAxis.X = 0
                defaultAxis.Y = 1
                defaultAxis.Z = 0
            End If

            ' With no start cut, the placement origin is NN1 itself. With a start cut, the origin
            ' is moved back along the axis by CutLength so that the extra length lies before NN1.
            Dim CartesianPointId As Integer
            Dim connectorStartPoint As NODE
            If AllowCutStart = False Then
                sb.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));", entityId,
                  NN1.X * convL,
                  NN1.Y * convL,
                  NN1.Z * convL))
                CartesianPointId = entityId ' Start of connector point
                entityId += 1
            Else
                ' Dividing the cloned direction by its length gives a unit vector. For example,
                ' NN1=(0,0,0), direction (1,0,0) and CutLength 0.3 place the origin at (-0.3,0,0).
                connectorStartPoint = connectorDirection_Vector.Clone(False)
                connectorStartPoint.X *= 1 / connectorLength_Vector
                connectorStartPoint.Y *= 1 / connectorLength_Vector
                connectorStartPoint.Z *= 1 / connectorLength_Vector

                sb.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));", entityId,
                  NN1.X * convL - CutLength * connectorStartPoint.X,
                  NN1.Y * convL - CutLength * connectorStartPoint.Y,
                  NN1.Z * convL - CutLength * connectorStartPoint.Z))

                CartesianPointId = entityId ' CartesianPointId for final output -Start of connector point
                entityId += 1
            End If

            ' Direction for connector element
            Dim connectorDirectionDirId As Integer = entityId
            ' In the IFCAXIS2PLACEMENT3D below this direction becomes the local Z axis, so the
            ' local Z of the connector runs from NN1 toward NN2.
            sb.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, connectorDir_norm.X, connectorDir_norm.Y, connectorDir_norm.Z))
            entityId += 1

            ' Reference direction for connector element
            Dim defaultAxisDirection_BeamsPerp As Integer
            defaultAxisDirection_BeamsPerp = entityId
            ' This is the placement's refDirection, which fixes the local X axis and therefore how
            ' the I-profile is rotated about the connector axis.
            sb.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, defaultAxis.X, defaultAxis.Y, defaultAxis.Z))
            entityId += 1

            ' Create first placement (connector element placement)
            sb.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});", entityId, CartesianPointId, connectorDirectionDirId, defaultAxisDirection_BeamsPerp))

            ' The connector frame is now complete: origin at the start point, Z along the
            ' connector and X from the default axis.
            Dim connectorModelPlacementId As Integer = entityId
            entityId += 1

            ' Create local placement
            sb.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});", entityId, storeyPlacementId, connectorModelPlacementId))
            ' The connector is placed relative to the storey placement, so every coordinate above
            ' is read in the storey frame.
            Dim connectorLocalPlacementId As Integer = entityId
            entityId += 1

            ' A second, identity placement (origin, Z up, X along 1,0,0) sets the profile position
            ' inside the connector frame. Extruding along its Z therefore follows the connector
            ' axis.
            sb.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,0.0));", entityId))
            Dim CartesianPointId0 As Integer
            CartesianPointId0 = entityId ' CartesianPointId for final output -Start of connector point
            entityId += 1

            sb.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,0.0,1.0));", entityId))
            Dim ConnectorZ_Id = entityId
            entityId += 1

            sb.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0,0.0));", entityId))
            Dim ConnectorX_Id = entityId
            entityId += 1

            sb.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});", entityId, CartesianPointId0, ConnectorZ_Id, ConnectorX_Id))
            Dim connectorPlacementId As Integer = entityId
            entityId += 1

            ' Create extruded solid (I-profile)
            sb.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#{3},{4});", entityId,
                                   connectorProfileId,
                                   connectorPlacementId,
                                   ConnectorZ_Id,
                                   connectorLength))

            ' The solid runs from local z=0 to z=connectorLength along ConnectorZ_Id; the clipping
            ' steps below measure their cut planes along this same z.
            Dim extrudedSolidId As Integer = entityId
            entityId += 1

            ' body1Id always holds the outermost solid. Each clipping step wraps the current value
            ' and replaces it, so the shape representation ends up referencing the last result.
            Dim body1Id As Integer = extrudedSolidId

            ' The start cut trims the CutLength extension added before NN1, using a plane tilted
            ' by the angle to the start cut vector. globalCutVectorStart is used here without a
            ' Nothing check.
            If AllowCutStart = True Then
                ' CUT GEOMETRY HERE 

                ' Boolean operation to cut the ends based on Z and Push Direction (Based only on Z-Coordinate)
                ' Added clipping for connector element to discontinue before crossing
                ' Add boolean difference operation for cutting
                Dim connectorDirectionStart_Vector As New NODE(False)
                ' Only the horizontal part of the connector direction is kept; Z is dropped before
                ' normalising.
                connectorDirectionStart_Vector.X = NN2.X - NN1.X
                connectorDirectionStart_Vector.Y = NN2.Y - NN1.Y
                connectorDirectionStart_Vector.Z = 0

                Dim connectorDirectionStart_Length As Double = Math.Sqrt(connectorDirectionStart_Vector.X ^ 2 + connectorDirectionStart_Vector.Y ^ 2)

                ' A near-vertical connector has almost no horizontal part, so normalising is
                ' skipped and the vector stays at its tiny or zero components.
                If connectorDirectionStart_Length > 0.00001 Then
                    connectorDirectionStart_Vector.X = connectorDirectionStart_Vector.X / connectorDirectionStart_Length
                    connectorDirectionStart_Vector.Y = connectorDirectionStart_Vector.Y / connectorDirectionStart_Length
                End If

                ' Description: Create a normal vector to the connectorDirection vector in the XY plane
                Dim CutVector_Start_Normal As New NODE(False)
                CutVector_Start_Normal.X = -connectorDirectionStart_Vector.Y  ' Rotate 90 degrees
                CutVector_Start_Normal.Y = connectorDirectionStart_Vector.X
                CutVector_Start_Normal.Z = 0

                Dim ParallelVector As New NODE(False)
                ' CutAngle is the value FindAngle_From3Points returns for a fresh NODE, the scaled
                ' connector direction and the start cut vector. The tilt below treats it in
                ' radians.
                Dim CutAngle As Double = FindAngle_From3Points(ParallelVector, connectorDirection_Vector, globalCutVectorStart)

                ' Create IfcPlane with rotated Z-axis to create angled cutting plane
                Dim TiltAngle As Double = Math.Tan(Math.PI / 2 - CutAngle)

                ' Create IfcDirection for the rotated cutting plane normal
                If connectorBeam.IsFlat = True Then
                    ' The plane normal points toward negative local Z with a sideways slope of
                    ' TiltAngle, since tan(PI/2 - CutAngle) equals the cotangent of CutAngle. A
                    ' CutAngle of PI/2 gives a slope of 0, a square cut; PI/4 gives a slope of 1,
                    ' a 45-degree cut. IFC normalises the direction, so it need not be unit
                    ' length.
                    sb.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, 0, -TiltAngle, -1))
                Else
                    sb.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, TiltAngle, 0, -1))
                End If

                ' The next point sits at local z = CutLength, which is where NN1 lies because the
                ' solid begins CutLength before NN1; the cut plane passes through it.
                Dim TiltZ_Id As Integer = entityId
                entityId += 1

                ' Create the Base placement for the cutting plane
                sb.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,{1}));", entityId, CutLength))
                Dim CartesianPointId2 As Integer = entityId
                entityId += 1

                ' The refDirection is the fixed entity reference #12, not an id created in this
                ' function.
                sb.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#12);", entityId, CartesianPointId2, TiltZ_Id))
                Dim Axis2Placement_TiltPlate As Integer = entityId
                entityId += 1

                sb.AppendLine(String.Format("#{0}= IFCPLANE(#{1});", entityId, Axis2Placement_TiltPlate))
                Dim CuttingPlane_Id As Integer = entityId
                entityId += 1

                ' In IFC, a FALSE agreement flag puts the half-space on the side the plane normal
                ' points to. Here that is the negative-z side holding the start extension.
                sb.AppendLine(String.Format("#{0}= IFCHALFSPACESOLID(#{1},.F.);", entityId, CuttingPlane_Id))
                Dim HalfSpaceSolid As Integer = entityId
                entityId += 1

                ' The difference removes that half-space from the current body, so the connector
                ' begins at the tilted plane through NN1.
                sb.AppendLine(String.Format("#{0}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{1},#{2});", entityId, body1Id, HalfSpaceSolid))
                body1Id = entityId
                entityId += 1

            End If

            ' The end cut works like the start cut but trims the extension past NN2. It is only
            ' emitted when an end cut vector is supplied.
            If AllowCutEnd = True Then


                If globalCutVectorEnd IsNot Nothing Then

                    Dim connectorDirectionEnd_Vector As New NODE(False)
                    ' As at the start, only the horizontal part of NN1 to NN2 is used, and
                    ' normalising is skipped when that part is nearly zero.
                    connectorDirectionEnd_Vector.X = NN2.X - NN1.X
                    connectorDirectionEnd_Vector.Y = NN2.Y - NN1.Y
                    connectorDirectionEnd_Vector.Z = 0

                    Dim connectorDirectionEnd_Length As Double = Math.Sqrt(connectorDirectionEnd_Vector.X ^ 2 + connectorDirectionEnd_Vector.Y ^ 2)

                    If connectorDirectionEnd_Length > 0.00001 Then
                        connectorDirectionEnd_Vector.X = connectorDirectionEnd_Vector.X / connectorDirectionEnd_Length
                        connectorDirectionEnd_Vector.Y = connectorDirectionEnd_Vector.Y / connectorDirectionEnd_Length
                    End If

                    ' Description: Create a normal vector to the connectorDirection vector in the XY plane
                    Dim CutVector_End_Normal As New NODE(False)
                    ' This perpendicular is rotated the opposite way from the start-side one: for
                    ' a horizontal direction (1,0) it gives (0,-1).
                    CutVector_End_Normal.X = connectorDirectionEnd_Vector.Y  ' Rotate 90 degrees
                    CutVector_End_Normal.Y = -connectorDirectionEnd_Vector.X
                    CutVector_End_Normal.Z = 0

                    Dim ParallelVector As New NODE(False)
                    ' The end angle comes from the end cut vector and this horizontal
                    ' perpendicular. Its tangent is used directly (not PI/2 minus the angle), so
                    ' an angle of 0 gives a square cut.
                    Dim CutAngleEnd As Double = FindAngle_From3Points(ParallelVector, globalCutVectorEnd, CutVector_End_Normal)

                    ' Create IfcPlane with rotated Z-axis to create angled cutting plane
                    Dim TiltAngleEnd As Double = Math.Tan(CutAngleEnd)

                    ' Create IfcDirection for the rotated cutting plane normal
                    If connectorBeam.IsFlat = True Then
                        ' The normal again points toward negative local Z and uses the same axis
                        ' layout as the start cut.
                        sb.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, 0, -TiltAngleEnd, -1))
                    Else
                        sb.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, TiltAngleEnd, 0, -1))
                    End If

                    Dim TiltZ_Id As Integer = entityId
                    entityId += 1

                    ' Create the Base placement for the cutting plane
                    sb.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,{1}));", entityId, connectorLength - CutLength))
                    ' The plane base sits at connectorLength - CutLength, the local z of NN2 when
                    ' the end extension has been added. For example, 2.3 - 0.3 = 2.0.
                    Dim CartesianPointId2 As Integer = entityId
                    entityId += 1

                    ' As at the start cut, the refDirection is the fixed entity reference #12.
                    sb.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#12);", entityId, CartesianPointId2, TiltZ_Id))
                    Dim Axis2Placement_TiltPlate As Integer = entityId
                    entityId += 1

                    sb.AppendLine(String.Format("#{0}= IFCPLANE(#{1});", entityId, Axis2Placement_TiltPlate))
                    Dim CuttingPlane_Id As Integer = entityId
                    entityId += 1

                    Dim TrueorFalse As String

                    ' TRUE means the plane normal points away from the half-space. With the normal
                    ' toward negative z, the removed region is the extension beyond NN2.
                    TrueorFalse = ".T."

                    ' Only placeholders {0}, {1} and {3} appear in the text, so the agreement flag
                    ' comes from the fourth argument.
                    sb.AppendLine(String.Format("#{0}= IFCHALFSPACESOLID(#{1},{3});", entityId, CuttingPlane_Id, Axis2Placement_TiltPlate, TrueorFalse))
                    Dim HalfSpaceSolid As Integer = entityId
                    entityId += 1

                    ' When both cuts run, this clip wraps the start-clipped result, so both trims
                    ' apply to one body.
                    sb.AppendLine(String.Format("#{0}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{1},#{2});", entityId, body1Id, HalfSpaceSolid))
                    body1Id = entityId
                    entityId += 1

                End If
            End If

            ' Create shape representation
            ' Determine shape representation type based on whether we have clipping
            Dim shapeRepType As String = "SweptSolid"
            ' The representation type comes from the cut flags alone, not from whether a clip was
            ' actually written.
            Dim hasClippingApplied As Boolean = AllowCutStart OrElse AllowCutEnd
            If hasClippingApplied Then
                shapeRepType = "Clipping"
            End If
            ' ************************************************************************************************
            sb.AppendLine(String.Format("#{0}= IFCSHAPEREPRESENTATION(#{1},'Body','{2}',(#{3}));", entityId, contextId, shapeRepType, body1Id))
            ' The shape representation lists only body1Id, the solid with every clip applied.
            Dim connectorShapeRepId As Integer = entityId
            entityId += 1

            ' Create product definition shape
            sb.AppendLine(String.Format("#{0}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{1}));", entityId, connectorShapeRepId))
            Dim connectorProductDefId As Integer = entityId
            entityId += 1

            ' Create H-Beam as IfcBeam instance - NOT IfcMember
            Dim connectorBeamGUID As String = GenerateIFCGUID()
            ' #4 is passed as the owner history by fixed reference. The beam's DES text becomes
            ' the IFC name, and the placement is the storey-relative one built above.
            sb.AppendLine(String.Format("#{0}= IFCBEAM('{1}',#4,'{2}','DeepEX H-Beam Strut',$,#{3},#{4},'Tag',$);", entityId, connectorBeamGUID, connectorBeam.DES, connectorLocalPlacementId, connectorProductDefId))
            ' strutId returns the IfcBeam id so the caller can add it to an assembly; entityId is
            ' already past every id used here.
            strutId = entityId
            entityId += 1


            ' The returned text holds one STEP line per entity, in creation order, so each
            ' reference points to a line that comes earlier.
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Export a strut with connector elements if present
        ''' </summary>
        ' To include connector beams
        Public Shared Function ExportSingleStrutWithConnectors3D(ByRef S3 As Strut3DD, ByRef P3 As Project3D_Deep,
                                                     ByRef EntityID As Integer, ByRef contextId As Integer,
                                                     ByRef storeyPlacementId As Integer, ByRef strutId As Integer) As String

            Dim sb As New System.Text.StringBuilder

            ' Create centerline nodes for strut  
            Dim globalCutVectorStart As New NODE(False)
            ' Both cut vectors are fresh nodes handed to ExportSingleStrut3D and then passed
            ' unchanged as objects to the start and end connection exports.
            Dim globalCutVectorEnd As New NODE(False)
            ' VipCord stays 0 unless ExportSingleStrut3D sets it. A 0 here is treated as failure
            ' below.
            Dim VipCord As Integer = 0 ' Receives the main strut ID

            ' Export the main strut only - pass empty vector since connectors will be boolean operations
            Dim strutString As String = ExportSingleStrut3D(S3, P3, EntityID, contextId, storeyPlacementId, VipCord, globalCutVectorStart, globalCutVectorEnd)

            ' Without a main strut nothing is returned and strutId is 0, so neither connector is
            ' exported.
            If String.IsNullOrEmpty(strutString) OrElse VipCord = 0 Then
                strutId = 0
                Return ""
            End If

            sb.AppendLine(strutString)
            ' strutString now contains the entire text for the main strut

            ' Store main strut ID for assembly
            Dim mainStrutId As Integer = VipCord

            ' Get stub start and end coordinates separately for each connection
            Dim stubStartEndCoords As List(Of NODE) = S3.GetStubStartEndCoordinate(P3)
            ' Each list needs at least two nodes. Element 0 is the connection point and element 1
            ' the stub end handed to ExportStrutConnection.
            Dim stubEndStartCoords As List(Of NODE) = S3.GetStubEndStartCoordinates(P3)

            ' The main strut comes first in the aggregation list; connection ids follow only when
            ' their export returns text and a positive id.
            Dim assemblyElementIds As New List(Of Integer)
            assemblyElementIds.Add(mainStrutId)

            ' Export client connection elements
            ' Export connection at wale segment 1 (at stub start)
            If stubStartEndCoords IsNot Nothing AndAlso stubStartEndCoords.Count >= 2 Then
                Dim connectionId1 As Integer = 0
                ' The start connection uses the wale at WL1_Index and receives the start cut
                ' vector.
                Dim connectionString1 As String = ExportStrutConnection(S3, P3, stubStartEndCoords(0), stubStartEndCoords(1),
                                                                   EntityID, contextId, storeyPlacementId, connectionId1, True, globalCutVectorStart)

                If Not String.IsNullOrEmpty(connectionString1) AndAlso connectionId1 > 0 Then
                    ' Append validated connector element string to main sb
                    sb.AppendLine(connectionString1)
                    assemblyElementIds.Add(connectionId1)
                End If
            End If

            ' Export connection at wale segment 2 (at stub end)
            If stubEndStartCoords IsNot Nothing AndAlso stubEndStartCoords.Count >= 2 Then
                Dim connectionId2 As Integer = 0
                ' The end connection uses the wale at WL2_Index and receives the end cut vector.
                Dim connectionString2 As String = ExportStrutConnection(S3, P3, stubEndStartCoords(0), stubEndStartCoords(1),
                                                                       EntityID, contextId, storeyPlacementId, connectionId2, False, globalCutVectorEnd)
                If Not String.IsNullOrEmpty(connectionString2) AndAlso connectionId2 > 0 Then
                    ' Append validated connector element string to main sb
                    sb.AppendLine(connectionString2)
                    assemblyElementIds.Add(connectionId2)
                End If
            End If

            ' Create aggregation assembly for strut and connections if we have more than just the main strut
            If assemblyElementIds.Count > 1 Then
                ' The assembly exists only when at least one connection was added. It has no
                ' placement or shape of its own, and its parts are linked through
                ' IFCRELAGGREGATES.
                Dim strutAssemblyGUID As String = GenerateIFCGUID()
                sb.AppendLine(String.Format("#{0}= IFCELEMENTASSEMBLY('{1}',#4,'Strut with Connections','DeepEX strut with connection assemblies',$,$,$,$,.NOTDEFINED.,.NOTDEFINED.);",
                                      EntityID, strutAssemblyGUID))
                Dim strutAssemblyId As Integer = EntityID
                EntityID += 1

                ' Create aggregation relationship
                Dim elementIdsString As String = String.Join(",", assemblyElementIds.Select(Function(id) String.Format("#{0}", id)))
                ' The related list joins all ids with commas. For example, main #500 with
                ' connections #560 and #620 gives (#500,#560,#620). The relationship id is not
                ' returned to the caller.
                sb.AppendLine(String.Format("#{0}= IFCRELAGGREGATES('{1}',#4,'Strut Assembly','Aggregates strut and connections',#{2},({3}));",
                                      EntityID, GenerateIFCGUID(), strutAssemblyId, elementIdsString))
                EntityID += 1

                ' Store the aggregate ID for return
                strutId = strutAssemblyId
            Else
                ' Return main strut ID if no connectors exist
                strutId = mainStrutId
            End If

            ' strutId now holds the assembly id when connections exist, otherwise the main strut
            ' id, so the caller gets one id for the whole strut.
            Return sb.ToString()

        End Function
        ''' <summary>
        ''' Writes a cover plate as a solid extruded from a plate profile, centred at the given
        ''' node, and registers its steel material. Its thickness comes from the bearing plate whose
        ''' tag matches.
        ''' </summary>
        Private Shared Function ExportCoverPlate(vc As SteelConnectionInstance, ByRef centerPoint As NODE,
                                        ByRef entityId As Integer, ByRef contextId As Integer,
                                        ByRef storeyPlacementId As Integer, ByRef plateId As Integer,
                                        ByRef P3 As Project3D_Deep,
                                        convL As Double, convDX As Double) As String

            Dim sb As New System.Text.StringBuilder

            ' Create plate placement at center
            Dim plateProfileId As Integer = CreateCoverPlateProfile(vc.CoverPlateTag, P3, entityId, convDX, ConnectorProfileContentStorage)
            ' CreateCoverPlateProfile writes its profile text into ConnectorProfileContentStorage,
            ' not into this function's builder, so the profile line is emitted through that
            ' storage.
            Dim coverPlate As BearingPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, vc.CoverPlateTag)
            ' If no bearing plate matches the tag, a thickness of 0.02 is used. Otherwise t1 is
            ' scaled by convDX, so t1 = 25 with convDX 0.001 gives 0.025.
            Dim PlateLength = If(coverPlate IsNot Nothing, coverPlate.t1 * convDX, 0.02) ' Use plate thickness


            ' Length = Cover Plate Thickness from BearingPlateLibrary (.t1)

            ' Create placement at node center (node at Z=0 in local coordinates)
            sb.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));", entityId,
                               centerPoint.X * convL,
                               centerPoint.Y * convL,
                               centerPoint.Z * convL))
            Dim platePlacementPointId As Integer = entityId
            entityId += 1

            ' Local X-axis direction (1,0,0) - plate extends along X
            sb.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0,0.0));", entityId))
            ' This direction is the placement's axis, making the plate's local Z, and so its
            ' extrusion, run along global X.
            Dim plateDirXId As Integer = entityId
            entityId += 1

            ' Local Y-axis direction (0,1,0)
            sb.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,1.0,0.0));", entityId))
            ' As refDirection, global Y becomes the plate's local X, which fixes how the profile
            ' is turned in the global Y-Z plane.
            Dim plateDirYId As Integer = entityId
            entityId += 1

            ' Create placement with X and Y axes
            sb.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});",
                               entityId, platePlacementPointId, plateDirXId, plateDirYId))
            ' The placement origin is the scaled centre point, so the extrusion starts at that
            ' node and runs PlateLength toward positive global X.
            Dim platePlacementId As Integer = entityId
            entityId += 1

            ' Create local placement
            sb.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});",
                               entityId, storeyPlacementId, platePlacementId))
            ' As with the connector beam, the plate is placed relative to the storey placement.
            Dim plateLocalPlacementId As Integer = entityId
            entityId += 1

            ' Create profile placement (geometry starts at profile's origin point 0,0,0)
            sb.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,0.0));", entityId))
            ' The identity profile placement keeps the profile at the local origin; its Z
            ' direction entity is reused as the extrusion direction.
            Dim profPtId As Integer = entityId
            entityId += 1

            sb.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,0.0,1.0));", entityId))
            Dim profDirZId As Integer = entityId
            entityId += 1

            sb.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0,0.0));", entityId))
            Dim profDirXId As Integer = entityId
            entityId += 1

            sb.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});",
                               entityId, profPtId, profDirZId, profDirXId))
            Dim profPlacementId As Integer = entityId
            entityId += 1

            ' Create extrusion along the profile's local Z-axis (depth=PlateLength)
            sb.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#{3},{4});",
                               entityId, plateProfileId, profPlacementId, profDirZId, PlateLength))
            ' The solid is PlateLength deep along the local Z axis set by the outer placement.
            Dim plateSolidId As Integer = entityId
            entityId += 1

            ' Create shape representation
            sb.AppendLine(String.Format("#{0}= IFCSHAPEREPRESENTATION(#{1},'Body','SweptSolid',(#{2}));",
                               entityId, contextId, plateSolidId))
            Dim plateShapeId As Integer = entityId
            entityId += 1

            ' Create product definition shape
            sb.AppendLine(String.Format("#{0}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{1}));",
                               entityId, plateShapeId))
            Dim plateProdDefId As Integer = entityId
            entityId += 1

            ' Create IfcPlate instance
            Dim plateGUID As String = GenerateIFCGUID()
            ' The name combines the connection tag and the plate tag. Single quotes are doubled
            ' when it is written, which is how STEP escapes quotes inside strings.
            Dim plateName As String = String.Format("CoverPlate_{0}_{1}", vc.TAG, vc.CoverPlateTag)
            sb.AppendLine(String.Format("#{0}= IFCPLATE('{1}',#4,'{2}','DeepEX Cover Plate',$,#{3},#{4},$);",
                               entityId, plateGUID, plateName.Replace("'", "''"), plateLocalPlacementId, plateProdDefId))
            ' The IfcPlate id goes back through plateId so the caller can group it with the
            ' connector.
            plateId = entityId
            entityId += 1

            ' Store material association for cover plate
            Dim coverPlateMaterialId As Integer = FindConnectorSteelMaterial(vc, P3)
            ' The material is stored by plate id for later output rather than written here.
            StoreConnectorMaterialAssociation(plateId, coverPlateMaterialId, plateName, "CoverPlate")

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Export strut connection element at specified coordinates - WITH CUTTING AND COVER PLATE
        ''' </summary>
        Private Shared Function ExportStrutConnection(ByRef S3 As Strut3DD, ByRef P3 As Project3D_Deep,
                                             ByRef connectionPoint As NODE, ByRef stubEndPoint As NODE,
                                             ByRef entityId As Integer, ByRef contextId As Integer,
                                             ByRef storeyPlacementId As Integer, ByRef connectionId As Integer,
                                             isStartConnection As Boolean, ByRef cutVector As NODE) As String

            ' The start connection uses the first wale index and the end connection the second. An
            ' index outside WaleSegments yields an empty result and connectionId 0.
            Dim wleSegIndex As Integer = If(isStartConnection, S3.WL1_Index, S3.WL2_Index)

            If wleSegIndex < 0 OrElse wleSegIndex >= P3.WaleSegments.Count Then
                connectionId = 0
                Return ""
            End If

            ' The connection is matched by strut tag and wale segment tag. Without a match nothing
            ' is exported for this end.
            Dim vc As SteelConnectionInstance = SteelConnectionInstance.ReturnMatch(P3.SteelConnections, S3.Tag, P3.WaleSegments(wleSegIndex).Tag)
            If vc Is Nothing Then
                connectionId = 0
                Return ""
            End If

            Dim sb As New System.Text.StringBuilder
            Dim connectionElementIds As New List(Of Integer)

            ' Get unit conversion factors
            Dim convL As Double = 1
            ' The factors are computed here because the cover plate export takes them as
            ' arguments; the connector computes its own.
            Dim convDX As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = UnitSystem._ft_inch_pound__Feet__Pounds__Fahrenheit1_ Then
                convL = 0.3048
                convDX = convDX * 0.3048
            End If

            ' Create coordinate difference vector
            Dim coordDiff As New NODE(False)
            ' coordDiff runs from the connection point to the stub end, with no unit scaling, and
            ' is used only by the cover plate export.
            coordDiff.X = stubEndPoint.X - connectionPoint.X
            coordDiff.Y = stubEndPoint.Y - connectionPoint.Y
            coordDiff.Z = stubEndPoint.Z - connectionPoint.Z
            ' 1. Export the H-Beam Connector Element (with cutting at stub end) 

            Dim connectorId As Integer = 0
            Dim connectorString As String = ""

            If isStartConnection Then
                ' For the start, NN1 is the connection point and only the start cut is allowed, so
                ' the trimmed extension lies at the connection point.
                connectorString = ExportConnectorElementWithCutting_DK(vc, connectionPoint, stubEndPoint, P3,
                       entityId, contextId, storeyPlacementId, connectorId, cutVector, Nothing, isStartConnection, True, False)
            Else
                ' For the end, the points are swapped and only the end cut is allowed. The
                ' extension again lies at the connection point, while prefix, axis and cut vector
                ' are handled as an end.
                connectorString = ExportConnectorElementWithCutting_DK(vc, stubEndPoint, connectionPoint, P3,
                       entityId, contextId, storeyPlacementId, connectorId, Nothing, cutVector, False, isStartConnection, True)
            End If

            ' A connector counts only when it returned text and a positive id; otherwise just the
            ' cover plate, if any, is grouped.
            If Not String.IsNullOrEmpty(connectorString) AndAlso connectorId > 0 Then
                sb.AppendLine(connectorString)
                connectionElementIds.Add(connectorId)
            End If

            ' 2. Export Cover Plate if type 3 (CoverPlate type H-Beam)
            If vc.ConnectionBeamType = 3 AndAlso Not String.IsNullOrEmpty(vc.CoverPlateTag) Then
                ' Export cover plate at stubEndPoint
                Dim plateId As Integer = 0
                ' Only connection beam type 3 with a non-empty plate tag gets a cover plate,
                ' placed at the stub end point.
                Dim plateString As String = ExportCoverPlate_DK(vc, stubEndPoint, entityId, contextId, storeyPlacementId, plateId, P3, convL, convDX, coordDiff)
                If Not String.IsNullOrEmpty(plateString) AndAlso plateId > 0 Then
                    sb.AppendLine(plateString)
                    connectionElementIds.Add(plateId)
                End If
            End If

            ' Create aggregation assembly for connector elements if we have more than one element
            If connectionElementIds.Count > 1 Then
                ' The name is "Start" or "End", and its lowercase form is used in the assembly
                ' description.
                Dim assemblyName As String = If(isStartConnection, "Start", "End")
                Dim connectionAssemblyGUID As String = GenerateIFCGUID()
                sb.AppendLine(String.Format("#{0}= IFCELEMENTASSEMBLY('{1}',#4,'{2} Connection','DeepEX strut {3} connection',$,$,$,$,.NOTDEFINED.,.NOTDEFINED.);",
                                       entityId, connectionAssemblyGUID, assemblyName, assemblyName.ToLower()))
                Dim connectionAssemblyId As Integer = entityId
                entityId += 1

                ' Create aggregation relationship
                Dim elementIdsString As String = String.Join(",", connectionElementIds.Select(Function(id) String.Format("#{0}", id)))
                sb.AppendLine(String.Format("#{0}= IFCRELAGGREGATES('{1}',#4,'{2} Connection Assembly','Aggregates connection elements',#{3},({4}));",
                                       entityId, GenerateIFCGUID(), assemblyName, connectionAssemblyId, elementIdsString))
                entityId += 1

                ' With two elements, the caller receives the assembly id instead of the individual
                ' ids.
                connectionId = connectionAssemblyId
            ElseIf connectionElementIds.Count = 1 Then
                ' A single element is returned directly, without an assembly wrapper.
                connectionId = connectionElementIds(0)
            Else
                connectionId = 0
            End If

            Return sb.ToString()

        End Function
        ''' <summary>
        ''' Follows the same lookup, unit set-up and cut-direction handling as ExportStrutConnection
        ''' but emits only the connector beam, with no cover plate.
        ''' </summary>
        Private Shared Function ExportStrutConnection_OLD(ByRef S3 As Strut3DD, ByRef P3 As Project3D_Deep,
                                             ByRef connectionPoint As NODE, ByRef stubEndPoint As NODE,
                                             ByRef entityId As Integer, ByRef contextId As Integer,
                                             ByRef storeyPlacementId As Integer, ByRef connectionId As Integer,
                                             isStartConnection As Boolean, ByRef cutVector As NODE) As String

            ' An out-of-range wale index ends the export with connectionId 0, as does a missing
            ' connection match below.
            Dim wleSegIndex As Integer = If(isStartConnection, S3.WL1_Index, S3.WL2_Index)

            If wleSegIndex < 0 OrElse wleSegIndex >= P3.WaleSegments.Count Then
                connectionId = 0
                Return ""
            End If

            Dim vc As SteelConnectionInstance = SteelConnectionInstance.ReturnMatch(P3.SteelConnections, S3.Tag, P3.WaleSegments(wleSegIndex).Tag)
            If vc Is Nothing Then
                connectionId = 0
                Return ""
            End If

            Dim sb As New System.Text.StringBuilder
            Dim connectionElementIds As New List(Of Integer)

            ' Get unit conversion factors
            Dim convL As Double = 1
            Dim convDX As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = UnitSystem._ft_inch_pound__Feet__Pounds__Fahrenheit1_ Then
                convL = 0.3048
                convDX = convDX * 0.3048
            End If

            ' 1. Export the H-Beam Connector Element (with cutting at stub end)
            Dim connectorId As Integer = 0

            Dim connectorString As String = ""
            ' The point order and cut flags match ExportStrutConnection, so the trimmed extension
            ' again lies at the connection point.
            If isStartConnection Then
                connectorString = ExportConnectorElementWithCutting_DK(vc, connectionPoint, stubEndPoint, P3,
                         entityId, contextId, storeyPlacementId, connectorId, cutVector, Nothing, isStartConnection, True, False)
            Else
                connectorString = ExportConnectorElementWithCutting_DK(vc, stubEndPoint, connectionPoint, P3,
                            entityId, contextId, storeyPlacementId, connectorId, Nothing, cutVector, False, isStartConnection, True)
            End If
            If Not String.IsNullOrEmpty(connectorString) AndAlso connectorId > 0 Then
                sb.AppendLine(connectorString)
                connectionElementIds.Add(connectorId)
            End If

            ' Create aggregation assembly for connector elements if we have more than one element
            If connectionElementIds.Count > 1 Then
                Dim assemblyName As String = If(isStartConnection, "Start", "End")
                Dim connectionAssemblyGUID As String = GenerateIFCGUID()
                sb.AppendLine(String.Format("#{0}= IFCELEMENTASSEMBLY('{1}',#4,'{2} Connection','DeepEX strut {3} connection',$,$,$,$,.NOTDEFINED.,.NOTDEFINED.);",
                                          entityId, connectionAssemblyGUID, assemblyName, assemblyName.ToLower()))
                Dim connectionAssemblyId As Integer = entityId
                entityId += 1

                ' Create aggregation relationship
                Dim elementIdsString As String = String.Join(",", connectionElementIds.Select(Function(id) String.Format("#{0}", id)))
                sb.AppendLine(String.Format("#{0}= IFCRELAGGREGATES('{1}',#4,'{2} Connection Assembly','Aggregates connection elements',#{3},({4}));",
                                           entityId, GenerateIFCGUID(), assemblyName, connectionAssemblyId, elementIdsString))
                entityId += 1

                ' Only one element can be added here, so in practice the single connector id is
                ' returned, or 0 when it fails.
                connectionId = connectionAssemblyId
            ElseIf connectionElementIds.Count = 1 Then
                connectionId = connectionElementIds(0)
            Else
                connectionId = 0
            End If

            Return sb.ToString()

        End Function
    End Class
End Module
End Namespace
