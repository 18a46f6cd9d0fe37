Imports System.IO
Imports System.Math
Imports System.Text

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export


    Partial Public Class ExportDeepEX3DtoJSONBIM
#Region "CHANGE THIS AREA TO PRODUCE A BIM LINK JSON FILE! Arrays of text substitute files. Import .json files to LookupTables directory"

        Public Shared Function CreateMaterialAssociations_Walls(elementIds As List(Of Integer), ByRef entityId As Integer) As String
            Dim sb As New StringBuilder()

            ' MaterialAssociations must not be Nothing here. Either list being empty returns an
            ' empty string.
            If MaterialAssociations.Count > 0 AndAlso elementIds.Count > 0 Then
                Dim concreteMaterial = MaterialAssociations.FirstOrDefault(Function(m) m.Material.Type = Enums.DeepExMaterialType.Concrete)
                Dim steelMaterial = MaterialAssociations.FirstOrDefault(Function(m) m.Material.Type = Enums.DeepExMaterialType.Steel)

                ' Only the concrete association is written. A MaterialId of 0 or less emits
                ' nothing.
                If concreteMaterial?.MaterialId > 0 Then
                    Dim associationIds = String.Join(",", elementIds.Select(Function(id) $"#{id}"))
                    ' Two entities are written for the same element list, so entityId advances by
                    ' 2 on this path.
                    sb.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Material Association','Associates material with elements',({associationIds}),#{concreteMaterial.MaterialId});")
                    entityId += 1
                    sb.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Material Properties','Defines material properties',({associationIds}),#{concreteMaterial.PropertySetId});")
                    entityId += 1
                End If
            End If

            Return sb.ToString()
        End Function
    Public Shared Function ExportSingleSteelBeam(ByRef BM As MOD_SteelBeams.SteelBeam) As String

            Dim BMSTR As String

            Select Case BM.Type
                Case MOD_SteelBeams.BeamType.HBeam
                Case MOD_SteelBeams.BeamType.ISection
                Case MOD_SteelBeams.BeamType.OpenWebSteelJoist
                Case MOD_SteelBeams.BeamType.SteelChannel
                Case MOD_SteelBeams.BeamType.SteelPIERowing
                Case MOD_SteelBeams.BeamType.SteelAngle2
                Case MOD_SteelBeams.BeamType.SteelKingPost
                Case MOD_SteelBeams.BeamType.CoverPlate
                Case MOD_SteelBeams.BeamType.CircularSection ' Add this case for CircularSection

            End Select
            Return BMSTR
        End Function
        Public Shared Function TransformGlobalVectorToLocal(globalVec As NODE, localXAxis As NODE, localYAxis As NODE, localZAxis As NODE) As NODE
            Dim localVec As New NODE(False)
            ' Each component is the dot product with one local axis. This is a pure rotation only
            ' when the three axes are orthonormal. Example: global (1,0,0) with localX of (0,1,0)
            ' gives a local X of 0.
            localVec.X = globalVec.X * localXAxis.X + globalVec.Y * localXAxis.Y + globalVec.Z * localXAxis.Z
            localVec.Y = globalVec.X * localYAxis.X + globalVec.Y * localYAxis.Y + globalVec.Z * localYAxis.Z
            localVec.Z = globalVec.X * localZAxis.X + globalVec.Y * localZAxis.Y + globalVec.Z * localZAxis.Z
            Return localVec
        End Function

        Public Shared Function CrossProduct(a As NODE, b As NODE) As NODE
            Dim cross As New NODE(False)
            ' Right-handed cross product. Example: (1,0,0) × (0,1,0) gives (0,0,1), and parallel
            ' inputs give the zero vector.
            cross.X = a.Y * b.Z - a.Z * b.Y
            cross.Y = a.Z * b.X - a.X * b.Z
            cross.Z = a.X * b.Y - a.Y * b.X
            Return cross
        End Function

        ''' <summary>
        ''' Exports all struts with integrated start/end connectors
        ''' </summary>
        Public Shared Function ExportStruts3D(ByRef P3 As Project3D_Deep, ByRef EntityID As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef strutIds As List(Of Integer)) As String
            Dim sb As New StringBuilder()

            ' The Initialize calls must run before Clear, because the shared dictionaries are
            ' Nothing on the first export.
            InitializeStrutExport()
            InitializeConnectorExport()
            strutIds.Clear()
            StrutProfiles.Clear()
            ConnectorProfiles.Clear()
            ConcreteProfiles.Clear()


            ' Fresh builders here mean no profile text from an earlier export is written again.
            ' The dictionaries cleared above map profile keys to entity ids, so each profile is
            ' emitted once per export.
            ProfileContentStorage = New StringBuilder()
            ConnectorProfileContentStorage = New StringBuilder()

            ' Returning here still leaves strutIds and the profile caches emptied.
            If P3.Struts3D Is Nothing OrElse P3.Struts3D.Count = 0 Then Return ""

            ' Example: with ConvDX of 1 and imperial units, a 10 ft dimension becomes 3.048 m.
            Dim UniversalConvFactor As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = Enums.UnitSystem.Imperial Then UniversalConvFactor *= 0.3048

            ' The first pass creates every section profile before any member is written, so
            ' profile entity ids are taken from EntityID ahead of element ids.
            For Each S3 In P3.Struts3D
                If S3.StrutSectionType = Enums.DEEPEX_TYPESSECTIONS_Strut.SteelH AndAlso S3.SP_Index >= 0 AndAlso S3.SP_Index < P3.Struts.Count Then
                    Dim strut = P3.Struts(S3.SP_Index)
                    GetOrCreateSteelBeamProfile(strut.BM, EntityID, UniversalConvFactor, StrutProfiles, ProfileContentStorage, "STRUTSEC_")
                End If
                If S3.StrutSectionType = Enums.DEEPEX_TYPESSECTIONS_Strut.ConcreteStrut AndAlso S3.SP_Index >= 0 AndAlso S3.SP_Index < P3.Slabs.Count Then
                    Dim CSEC = P3.Slabs(S3.SP_Index)

                    GetOrCreateConcreteProfile(CSEC, EntityID, UniversalConvFactor, ProfileContentStorage, "CONC_STRUT_")

                End If
            Next

            ' STEP 2: Pre-create ALL connector profiles before processing struts

            For Each s3 In P3.Struts3D
                ' Each strut has its own Try, so one failure only skips that strut's connectors
                ' and the error goes to the console. EntityID may already have advanced for the
                ' failing strut.
                Try
                    Dim startPoints = s3.GetStubStartEndCoordinate(P3)
                    If startPoints IsNot Nothing AndAlso s3.WL1_Index >= 0 AndAlso s3.WL1_Index < P3.WaleSegments.Count Then
                        Dim connection = MOD_SteelConnectionInstance.SteelConnectionInstance.ReturnMatch(P3.SteelConnections, s3.Tag, P3.WaleSegments(s3.WL1_Index).Tag)
                        If connection IsNot Nothing Then
                            GetOrCreateConnectorProfile(connection, EntityID, UniversalConvFactor, "START_")
                            If connection.ConnectionBeamType = MOD_SteelConnectionInstance.HORIZONTALBEAMTYPE.COVERPLATE AndAlso Not String.IsNullOrEmpty(connection.CoverPlateTag) Then
                                CreateCoverPlateProfile(connection.CoverPlateTag, P3, EntityID, UniversalConvFactor, ConnectorProfileContentStorage)
                            End If
                        End If
                    End If

                    Dim endPoints = s3.GetStubEndStartCoordinates(P3)
                    If endPoints IsNot Nothing AndAlso s3.WL2_Index >= 0 AndAlso s3.WL2_Index < P3.WaleSegments.Count Then
                        Dim connection = MOD_SteelConnectionInstance.SteelConnectionInstance.ReturnMatch(P3.SteelConnections, s3.Tag, P3.WaleSegments(s3.WL2_Index).Tag)
                        If connection IsNot Nothing Then
                            GetOrCreateConnectorProfile(connection, EntityID, UniversalConvFactor, "END_")
                            If connection.ConnectionBeamType = MOD_SteelConnectionInstance.HORIZONTALBEAMTYPE.COVERPLATE AndAlso Not String.IsNullOrEmpty(connection.CoverPlateTag) Then
                                CreateCoverPlateProfile(connection.CoverPlateTag, P3, EntityID, UniversalConvFactor, ConnectorProfileContentStorage)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Console.WriteLine($"Error pre-creating connector profiles for strut {s3.Tag}: {ex.Message}")
                End Try
            Next

            ' STEP 3: Now process struts and their connectors (no dynamic profile creation)
            For Each s3 In P3.Struts3D
                Try
                    Dim tempStrutId As Integer = 0
                    ' Only a positive member id is recorded, so output without a member id is
                    ' written but not listed in strutIds.
                    Dim strutWithConnectorsString As String = ExportSingleStrutWithConnectors3D(s3, P3, EntityID, contextId, storeyPlacementId, tempStrutId)

                    If Not String.IsNullOrEmpty(strutWithConnectorsString) Then
                        sb.AppendLine(strutWithConnectorsString)
                        ' The strutId is updated in ExportSingleStrutWithConnectors3D via tempStrutId
                        If tempStrutId > 0 Then
                            strutIds.Add(tempStrutId)
                        End If
                    End If
                Catch ex As Exception
                    Console.WriteLine($"Error exporting strut with connectors: {ex.Message}")
                End Try
            Next

            ' Build final output: Profiles first, then elements
            Dim finalOutput As New StringBuilder()

            ' Add steel beam profiles
            Dim profileContent = GetStoredProfileContent()
            If Not String.IsNullOrEmpty(profileContent) Then

                finalOutput.AppendLine(profileContent)
            End If

            ' Add connector profiles
            Dim connectorContent = GetStoredConnectorProfileContent()
            If Not String.IsNullOrEmpty(connectorContent) Then

                finalOutput.AppendLine(connectorContent)
            End If

            ' Add elements (struts and connectors)
            If sb.Length > 0 Then

                finalOutput.Append(sb.ToString())
            End If

            Return finalOutput.ToString()
        End Function
        Private Shared Sub InitializeStrutExport()
            ' This only creates the shared containers when they are Nothing, which is what lets
            ' the caller Clear them straight afterwards.
            If StrutProfiles Is Nothing Then StrutProfiles = New Dictionary(Of String, Integer)()
            If ProfileContentStorage Is Nothing Then ProfileContentStorage = New StringBuilder()
        End Sub

        ''' <summary>
        ''' Exports complete 3D strut as IFC IfcMember with cutting planes applied
        ''' </summary>
        Public Shared Function ExportSingleStrut3D(ByRef S3 As MOD_Struts3D.Strut3DD, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef EntityID As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef strutId As Integer, ByRef StartCutVevtor As MOD_NodeClass.NODE, ByRef EndCutVector As MOD_NodeClass.NODE) As String

            'we will try to use stieel sections as tubes only - less problematic even if wrong more rubust to deal with.
            ' General section dimensions which are ' store in concrete wall sections - maybe we give it a seperate sttuff for this.


            Dim NN1 As New MOD_NodeClass.NODE(False)
            Dim NN2 As New MOD_NodeClass.NODE(False)
            Dim ThetaONE As Double
            Dim ThetaTWO As Double


            ' Set Normal for start and end Nodes Nothing found.
            strutId = 0 ' Initialize strutId to 0 in case of errors or early exit

GET_NORMAL_VECTORS:
            Dim START_SET_NODE As Boolean = False
            Dim END_SET_NODE As Boolean = False


            S3.SetStartAndEndNodes(NN1, NN2, P3.NODES, ThetaONE, ThetaTWO, P3.WallPerimeters, P3.WaleSegments, True, P3, START_SET_NODE, END_SET_NODE)

            Dim ThetaONEWALL As Double
            Dim ThetaTWOWALL As Double

            Dim ThetaTWO_APPLIED_YN As Double

GETTHETAONETWO_DEGREES_WALL:

            S3.SetStrutAnglesThetaOneTwoDegrees(ThetaONEWALL, ThetaTWOWALL, NN1, NN2,
ThetaONE, ThetaTWO, P3.NODES, P3.WallPerimeters, P3.WaleSegments, P3, ThetaTWO_APPLIED_YN)

            ' 1. Compute strut length and local axes
            Dim strutLength As Double

            ' If the two nodes coincide, strutLength is zero and localX becomes NaN in each
            ' component.
            strutLength = Mod_Math.Node_Distance(NN2, NN1)
            Dim localX As New MOD_NodeClass.NODE(False)
            localX.X = (NN2.X - NN1.X) / strutLength
            localX.Y = (NN2.Y - NN1.Y) / strutLength
            localX.Z = (NN2.Z - NN1.Z) / strutLength


            ' The angles are turned by 90° from the wall direction to the cut-normal direction. If
            ' the start then exceeds π, both angles are pulled back together so they keep the same
            ' offset. Example: 3π/4 becomes 5π/4 and is reduced back to 3π/4.
            ThetaONE = ThetaONE + PI / 2

            ThetaTWO = ThetaTWO + PI / 2

            If ThetaONE > PI Then
                ThetaONE = ThetaONE - PI / 2
                ThetaTWO = ThetaTWO - PI / 2
            End If


            ' Create the local normals for the global orientation to set cutting lines.

            Dim normalStart_Global As MOD_NodeClass.NODE = localX.Clone(False)

            normalStart_Global.X *= -1
            normalStart_Global.Y *= -1
            normalStart_Global.Z *= -1

GET_WALL_ROTATION:
            ' ThetaONEWALL is in degrees and is converted before rotating about Z only. A zero
            ' angle skips the rotation.
            If ThetaONEWALL <> 0.0F Then
                Rotate_Coordinates(normalStart_Global, 0, 0, Mod_Math.RAD(ThetaONEWALL))
            End If


            Dim normalEnd_Global As MOD_NodeClass.NODE = localX.Clone(False)


            If ThetaTWOWALL <> 0.0F Then
                Rotate_Coordinates(normalEnd_Global, 0, 0, Mod_Math.RAD(ThetaONEWALL))
            End If


            ' This is all set by Tag for in angle cuts

            ' now do the same for the Global location.

            'S3.NOCUTTING_STARTNODE AND S3.NOCUTTING_ENDNODE NEED TO BE TURNED ON TO INDICATE NO CUTTING
            ' At start or end. Cuts are allowed to be representred within the strut Items. So these for steel profiles would need to be allowed to be replaced 

            Dim STARTNORM_X As Double
            STARTNORM_X = Cos(ThetaONE)

            Dim STARTNORM_Y As Double
            STARTNORM_Y = Sin(ThetaONE)

            Dim EndNormal_Global As MOD_NodeClass.NODE
            Dim STARTNORM_GLOBAL As MOD_NodeClass.NODE
            Dim EndNormalZ_Global As MOD_NodeClass.NODE
            Dim StartNormalZ_Global As MOD_NodeClass.NODE

            'strut only boundary file we can allow the sex with a tag for No Cutting all 
            ' or else we can cut for Tag strut Wall at end section.

            STARTNORM_GLOBAL = New MOD_NodeClass.NODE(False)

            ' Z is fixed at 1 while X and Y are a unit plan direction, so this vector has length
            ' √2 and is not normalised.
            With STARTNORM_GLOBAL
                .X = STARTNORM_X
                .Y = STARTNORM_Y
                .Z = 1.0F

            End With

            ' For this cut at the end we need a plane to cut thhe actual 3D Strut

            EndNormal_Global = New MOD_NodeClass.NODE(False)

            With EndNormal_Global
                .X = Cos(ThetaTWO)
                .Y = Sin(ThetaTWO)
                .Z = 1.0F

            End With

            ' For this cut at the end we need a plane to cut thhe actual 3D

            EndNormalZ_Global = New MOD_NodeClass.NODE(False)

            With EndNormalZ_Global
                .X = 0.0F
                .Y = 0.0F
                .Z = 1.0F

            End With

            StartNormalZ_Global = New MOD_NodeClass.NODE(False)

            With StartNormalZ_Global
                .X = 0.0F
                .Y = 0.0F
                .Z = 1.0F

            End With

            ' Side Cutting plane in case Z Axis is lined up with the
            ' Strut we need a inclined cutting plane for the section returened - and written out

            Dim AllowCutStart As Boolean = True
            Dim AllowCutEnd As Boolean = True

            ' A start or end node reported as set by SetStartAndEndNodes disables the cut at that
            ' end.
            If START_SET_NODE = True Then AllowCutStart = False
            If END_SET_NODE = True Then AllowCutEnd = False

            ' The ByRef cut vectors are filled before the section switch. Callers therefore
            ' receive them even when the section type returns an empty string.
            StartCutVevtor = STARTNORM_GLOBAL.Clone(False)
            EndCutVector = EndNormal_Global.Clone(False)


            ' Figure it out based on type section

            Select Case S3.StrutSectionType

                Case Enums.DEEPEX_TYPESSECTIONS_Strut.SteelH
                    ' An out-of-range SP_Index, or a beam type not listed below, falls through to
                    ' the final Return "".
                    If S3.SP_Index >= 0 AndAlso S3.SP_Index <= P3.Struts.Count - 1 Then
                        Dim Strut As MOD_Struts.Strut = P3.Struts(S3.SP_Index)
                        Select Case Strut.BM.Type
                            Case MOD_SteelBeams.BeamType.HBeam, MOD_SteelBeams.BeamType.CoverPlate, MOD_SteelBeams.BeamType.SteelChannel, MOD_SteelBeams.BeamType.SteelKingPost, MOD_SteelBeams.BeamType.OpenWebSteelJoist
                                Return ExportSteelHBeam3D_WithCutsDK_CachedProfile(S3, Strut, NN1, NN2, P3, EntityID, contextId, storeyPlacementId, strutId, STARTNORM_GLOBAL, EndNormal_Global, AllowCutStart, AllowCutEnd)

                            Case MOD_SteelBeams.BeamType.SteelAngle2, MOD_SteelBeams.BeamType.ISection
                                Return ExportSteelStrut3D_WithCuts_CachedProfile(S3, Strut, NN1, NN2, P3, EntityID, contextId, storeyPlacementId, strutId, STARTNORM_GLOBAL, EndNormal_Global, AllowCutStart, AllowCutEnd)
                        End Select

                    End If
                Case Enums.DEEPEX_TYPESSECTIONS_Strut.SteelTube
                    Return ""

                Case Enums.DEEPEX_TYPESSECTIONS_Strut.SteelKingPost
                        Return ""

                Case Enums.DEEPEX_TYPESSECTIONS_Strut.ConcreteStrut
                        If S3.SP_Index >= 0 AndAlso S3.SP_Index <= P3.Slabs.GetUpperBound(0) Then
                            Dim CSEC As MOD_ConcreteSections.ConcreteSection = P3.Slabs(S3.SP_Index)
                            Return ExportConcreteStrut3D_WithCuts(S3, CSEC, NN1, NN2, P3, EntityID, contextId, storeyPlacementId, strutId, STARTNORM_GLOBAL, EndNormal_Global, True, True, ReinforcementDetailLevel.FullyDetailed)

                        End If
                        Return ""

            End Select

            Return ""

        End Function


        ''' <summary>
        ''' Exports steel strut using ExportSteelBeam_DK approach
        ''' </summary>
        Public Shared Function ExportSteelStrut3D_WithCuts_CachedProfile(ByRef S3 As MOD_Struts3D.Strut3DD, ByRef strut As MOD_Struts.Strut, ByRef NN1 As MOD_NodeClass.NODE,
            ByRef NN2 As MOD_NodeClass.NODE, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer,
            ByRef strutId As Integer, ByRef globalCutVectorStart As MOD_NodeClass.NODE,
            ByRef globalCutVectorEnd As MOD_NodeClass.NODE, Optional AllowCutStart As Boolean = True,
            Optional AllowCutEnd As Boolean = True) As String

            Dim sb As New StringBuilder

            ' Handle unit conversions
            Dim unitConversionFactor As Double = 1.0
            ' Node coordinates use unitConversionFactor only, which is 0.3048 for feet to meters.
            ' Section dimensions also carry ConvDX, so with ConvDX of 1 and imperial units a 10 ft
            ' value becomes 3.048 m.
            Dim universalConvFactor As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = Enums.UnitSystem.Imperial Then
                unitConversionFactor = 0.3048
                universalConvFactor *= 0.3048
            End If

            ' Get or create steel beam profile (reuse existing function)
            Dim profileId As Integer = GetOrCreateSteelBeamProfile(
            strut.BM, entityId, universalConvFactor, StrutProfiles, ProfileContentStorage, "STRUTSEC_")

            ' Calculate strut dimensions
            ' Get D value - this is half-width for both H-Beam and Tube sections
            Dim D As Double = strut.BM.D / 2.0 * universalConvFactor
            Dim tP As Double = strut.BM.tP * universalConvFactor

            ' Fallbacks for missing section data: D under 1 mm becomes 0.3 m, giving a 0.6 m plate
            ' allowance, and tP has a floor of 1 mm.
            If D < 0.001 Then D = 0.3
            If tP < 0.00001 Then tP = 0.001

            ' Calculate strut length
            Dim plateThickness As Double = 2 * D
            ' Use original NODE coordinates (converted to meters) for length calculation
            ' CutBottomA and CutBottomB are for WALL PLATES at strut ends, NOT for adjusting strut length
            Dim strutLength As Double = Node_Distance(NN2, NN1) * unitConversionFactor
            If AllowCutStart Then strutLength += plateThickness
            If AllowCutEnd Then strutLength += plateThickness

            ' Calculate strut direction for local coordinate system (for extrusion direction)
            Dim structureVector3D As New MOD_NodeClass.NODE(False)
            structureVector3D.X = NN2.X - NN1.X
            structureVector3D.Y = NN2.Y - NN1.Y
            structureVector3D.Z = NN2.Z - NN1.Z

            ' Scale coordinates to meters
            structureVector3D.X *= unitConversionFactor
            structureVector3D.Y *= unitConversionFactor
            structureVector3D.Z *= unitConversionFactor

            Dim structureNod3DLength As Double = Math.Sqrt((structureVector3D.X ^ 2) + (structureVector3D.Y ^ 2) + (structureVector3D.Z ^ 2))
            Dim keyLocalAxisX As New MOD_NodeClass.NODE(False)
            ' If NN1 and NN2 coincide the length is zero, and these Double divisions give NaN
            ' rather than raising an error.
            keyLocalAxisX.X = structureVector3D.X / structureNod3DLength
            keyLocalAxisX.Y = structureVector3D.Y / structureNod3DLength
            keyLocalAxisX.Z = structureVector3D.Z / structureNod3DLength


            ' Local Axis: Z (web direction) = reference for arcsine rotation
            Dim keyLocalAxisZ As New MOD_NodeClass.NODE(False)
            keyLocalAxisZ.X = 0.0
            keyLocalAxisZ.Y = 1
            keyLocalAxisZ.Z = 0

            If Not AllowCutStart Then
                sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * unitConversionFactor},{NN1.Y * unitConversionFactor},{NN1.Z * unitConversionFactor}));"))
            Else

                'data will have a cutting plane at the top 

                Dim structureCenterNode As MOD_NodeClass.NODE = structureVector3D.Clone(False)

                structureCenterNode.X *= 1 / structureNod3DLength
                structureCenterNode.Y *= 1 / structureNod3DLength
                structureCenterNode.Z *= 1 / structureNod3DLength


                ' With a start cut the extrusion origin moves back by plateThickness along the
                ' strut axis. The start plane at z = plateThickness then falls on NN1.
                sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * unitConversionFactor - plateThickness * structureCenterNode.X},{NN1.Y * unitConversionFactor - plateThickness * structureCenterNode.Y},{NN1.Z * unitConversionFactor - plateThickness * structureCenterNode.Z}));")) 'had to take off precise alignments to connection since this needs to do a HALFSPACESOLID to clip the node solids.
            End If

            Dim cutPoint As Integer = entityId
            entityId += 1

            sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({keyLocalAxisX.X},{keyLocalAxisX.Y},{keyLocalAxisX.Z}));"))
            Dim refDirX_Id As Integer = entityId
            entityId += 1

            sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({keyLocalAxisZ.X},{keyLocalAxisZ.Y},{keyLocalAxisZ.Z}));"))
            Dim refDirZ_Id As Integer = entityId
            entityId += 1

            ' IFCAXIS2PLACEMENT3D takes location, Axis (local Z), then RefDirection (local X). The
            ' strut direction therefore becomes local Z, and the extrusion along (0,0,1) runs down
            ' the strut. IFC requires RefDirection not to be parallel to Axis, so this placement
            ' assumes the strut does not run along global Y.
            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPoint},#{refDirX_Id},#{refDirZ_Id});")
            Dim localPosId As Integer = entityId
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{localPosId});")
            Dim profilePosId As Integer = entityId
            entityId += 1

            ' Continue with extrusion setup
            sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")
            Dim extDirId As Integer = entityId
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim originId As Integer = entityId
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{originId},#{extDirId},#12);")
            Dim profileLocalPosId As Integer = entityId
            entityId += 1

            sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{profileLocalPosId},#{extDirId},{strutLength});"))
            Dim baseSolidId As Integer = entityId
            entityId += 1

            Dim currentSolidId As Integer = baseSolidId

            ' we have the global vectors for cutting at the start and end

            If AllowCutStart Then
                Dim NodeVClipStart As New MOD_NodeClass.NODE(False)

                NodeVClipStart.X = NN2.X - NN1.X
                NodeVClipStart.Y = NN2.Y - NN1.Y
                NodeVClipStart.Z = 0

                ' A vertical strut has no plan component, so Mag stays below the threshold and the
                ' vector is left at zero.
                Dim Mag As Double = Math.Sqrt(NodeVClipStart.X ^ 2 + NodeVClipStart.Y ^ 2)
                If Mag > 0.00001 Then
                    NodeVClipStart.X /= Mag
                    NodeVClipStart.Y /= Mag
                End If


                Dim WorkPlaneStart As New MOD_NodeClass.NODE(False)
                WorkPlaneStart.X = -NodeVClipStart.Y
                WorkPlaneStart.Y = NodeVClipStart.X
                WorkPlaneStart.Z = 0

                ' This is the right angle - for the given section To create the right local angle for the direction.

                Dim WORKPLANE As New NODE(False)
                Dim WORK_PLANEANGLE As Double
                WORK_PLANEANGLE = FindAngle_From3Points(WORKPLANE, structureVector3D, globalCutVectorStart)

                ' Math.Tan works in radians. The result is the X slope of the cut-plane normal: an
                ' angle of π/2 gives 0 and a square cut (0,0,−1), and π/4 gives 1 and a 45° plane
                ' (1,0,−1).
                Dim WORK_ANGLE_DELTA As Double = Math.Tan(Math.PI / 2 - WORK_PLANEANGLE)


                Dim cutDirection_Id As Integer

                ' convert vector direction local axis to ifc global coordinate system.

                sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({WORK_ANGLE_DELTA},{0.0},{-1.0}));"))
                cutDirection_Id = entityId
                entityId += 1

                ' Create cutting plane (using BProj approach - this offset should account for plate thickness)

                ' set up the cutting plane for the start coordinate system.

                ' This cutting only applies to some objects and not others - this could apply to both
                Dim cutPointId As Integer
                sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{plateThickness}));"))
                cutPointId = entityId
                entityId += 1

                ' Create plane placement
                Dim planePosId As Integer
                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPointId},#{cutDirection_Id},#12);")
                planePosId = entityId
                entityId += 1

                Dim planeId As Integer
                sb.AppendLine($"#{entityId}= IFCPLANE(#{planePosId});")
                planeId = entityId
                entityId += 1

                Dim halfSpaceId As Integer
                ' The plane normal points roughly along −Z. With .F. the half-space is the
                ' material below the start plane, so DIFFERENCE removes the length before NN1.
                sb.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{planeId},.F.);")
                halfSpaceId = entityId
                entityId += 1

                Dim clippedSolidId As Integer
                sb.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{halfSpaceId});")
                clippedSolidId = entityId
                ' The end clip is applied to whatever solid the start step left, so both cuts
                ' stack on one chain. The representation below uses the last solid in that chain.
                currentSolidId = clippedSolidId
                entityId += 1

            End If


            If AllowCutEnd Then
                ' Create end cutting plane using global coordinates

                Dim NodeVClipEnd As New MOD_NodeClass.NODE(False)

                NodeVClipEnd.X = NN2.X - NN1.X
                NodeVClipEnd.Y = NN2.Y - NN1.Y
                NodeVClipEnd.Z = 0

                Dim Mag As Double = Math.Sqrt(NodeVClipEnd.X ^ 2 + NodeVClipEnd.Y ^ 2)
                If Mag > 0.00001 Then
                    NodeVClipEnd.X /= Mag
                    NodeVClipEnd.Y /= Mag
                End If


                ' Building one local coordinate system - for the returning plae. - set this to go other wa

                Dim WorkPlaneEnd As New MOD_NodeClass.NODE(False)
                WorkPlaneEnd.X = NodeVClipEnd.Y
                WorkPlaneEnd.Y = -NodeVClipEnd.X
                WorkPlaneEnd.Z = 0

                ' This is the right angle - for the given section To create the right local angle for the direction.

                Dim WORKPLANE As New NODE(False)
                Dim WORK_PLANEANGLEEND As Double
                WORK_PLANEANGLEEND = FindAngle_From3Points(WORKPLANE, globalCutVectorEnd, WorkPlaneEnd)

                ' Here the angle is measured against the plan perpendicular WorkPlaneEnd rather
                ' than the strut, so the slope is tan(angle) directly. An angle of 0 gives a
                ' square cut.
                Dim WORK_ANGLE_DELTA As Double = Math.Tan(WORK_PLANEANGLEEND)


                Dim cutDirectionEnd_Id As Integer

                ' convert vector direction local axis to ifc global coordinate system.

                sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({WORK_ANGLE_DELTA},{0.0},{-1.0}));"))
                cutDirectionEnd_Id = entityId
                entityId += 1

                ' Create cutting plane (using BProj approach - this offset should account for plate thickness)
                Dim Strut_Length As Double = strutLength
                Strut_Length -= plateThickness

                Dim cutPointEndId As Integer
                ' This is the extruded length minus one plateThickness, which puts the end plane
                ' at NN2 whether or not the start was shifted back. Example: 10 m between nodes
                ' with both cuts gives 10.8 − 0.4 = 10.4 m from the shifted origin.
                sb.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{Strut_Length}));"))
                cutPointEndId = entityId
                entityId += 1

                ' Create plane placement
                Dim planePosEndId As Integer
                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPointEndId},#{cutDirectionEnd_Id},#12);")
                planePosEndId = entityId
                entityId += 1

                Dim planeEndId As Integer
                sb.AppendLine($"#{entityId}= IFCPLANE(#{planePosEndId});")
                planeEndId = entityId
                entityId += 1

                Dim halfSpaceEndId As Integer
                ' The plane normal points roughly along −Z. With .T. the half-space is the
                ' material beyond the end plane, so DIFFERENCE removes the length past NN2.
                sb.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{planeEndId},.T.);")
                halfSpaceEndId = entityId
                entityId += 1

                Dim clippedSolidEndId As Integer
                sb.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{halfSpaceEndId});")
                clippedSolidEndId = entityId
                currentSolidId = clippedSolidEndId
                entityId += 1

            End If

            ' Create product definition shape
            Dim productShapeId As Integer
            sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','Clipping',(#{currentSolidId}));")
            productShapeId = entityId
            entityId += 1

            Dim productDefId As Integer
            sb.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{productShapeId}));")
            productDefId = entityId
            entityId += 1

            ' Create IfcMember
            Dim memberGuid As String = GenerateIFCGUID()
            sb.AppendLine($"#{entityId}= IFCMEMBER('{memberGuid}',#4,'SteelStrut','DeepEX Strut',$,#{profilePosId},#{productDefId},$);")
            ' The member's entity id is handed back through strutId so the caller can collect it.
            strutId = entityId
            entityId += 1


            Return sb.ToString()
        End Function
#End Region

    End Class
End Module
End Namespace
