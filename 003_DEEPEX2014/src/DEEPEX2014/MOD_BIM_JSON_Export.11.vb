Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export



    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' ========================================================================
        ' STEEL BEAM PROFILE STORAGE (DRY PRINCIPLE)
        ' ========================================================================

        ' Store the combined IFC content for steel beam profiles

        ' Store unique waler profile IDs by name to avoid duplicates

        ' Track which beams belong to each waler assembly for 3D viewer fallback
        ' Key = Assembly ID, Value = List of beam entity IDs in that assembly

        Public Shared Function ExportDoubleSteelChannelBeams3D_Waler(ByRef S3 As MOD_Wales3D.WaleSegment, ByRef wsec As MOD_Wales.WaleSection, ByRef NN1 As MOD_NodeClass.NODE, ByRef NN2 As MOD_NodeClass.NODE, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef walerId As Integer, ByRef globalCutVectorStart As NODE, ByRef globalCutVectorEnd As NODE, Optional ByVal AllowCutStart As Boolean = True, Optional ByVal AllowCutEnd As Boolean = True, Optional ByVal AngleFromHorizontalRad As Double = 0, Optional ByRef WalerPlacementID As Integer = -1) As String
            ' Create two parallel CHANNEL section beams to represent a DOUBLE CHANNEL WALER in IFC format
            ' Optional start and end cuts are applied as boolean clipping results
            ' Returns: IFC content text; walerId receives the assembly entity ID

            Dim ifcContent As New System.Text.StringBuilder
            ' scaleFactor converts node coordinates and ConvDX converts section sizes, both ending
            ' in metres for imperial input; a 10 ft span becomes 3.048 m.
            Dim scaleFactor As Double = 1.0
            Dim ConvDX As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = 1 Then
                ' Imperial: Convert to metres for IFC
                scaleFactor = 0.3048
                ConvDX = ConvDX * 0.3048
            End If


            ' Get or create steel beam channel profile
            Dim ChannelProfileId As Integer = GetOrCreateSteelBeamProfile(wsec.BM, entityId, ConvDX, WaleProfiles, WalerProfileContentStorage, "WALERSEC_")

            ' Get channel dimensions
            Dim d As Double = wsec.BM.D * ConvDX         ' Overall depth
            Dim bf As Double = wsec.BM.bf * ConvDX       ' Flange width
            Dim tw As Double = wsec.BM.tw * ConvDX       ' Web thickness
            Dim tf As Double = wsec.BM.tf * ConvDX       ' Flange thickness

            ' Validate dimensions to prevent degenerate shapes in 3D model
            If d < 0.001 Then d = 0.2
            ' These fallbacks only change spacing and cut allowance here; the extruded profile
            ' comes from wsec.BM through GetOrCreateSteelBeamProfile.
            If bf < 0.001 Then bf = 0.1
            If tw < 0.00001 Then tw = 0.01
            If tf < 0.00001 Then tf = 0.01

            'Get clear spacing between beams
            Dim nbeams As Integer = 2
            ' totalWidth spans both channels by depth d plus the clear gap; with d = 0.3 and
            ' Cclear = 0.1 it is 0.7, startOffset is -0.2, and the beams sit at -0.2 and +0.2,
            ' symmetric about the node elevation.
            Dim Cclear As Double = wsec.Cclear * ConvDX
            Dim totalWidth As Double = (nbeams * d) + ((nbeams - 1) * Cclear)
            Dim startOffset As Double = -totalWidth / 2 + d / 2

            ' Get maximum width for cutting
            Dim maxwidth As Double = Math.Max(d, bf)

            ' Calculate waler length
            Dim walerLength As Double = Node_Distance(NN2, NN1) * scaleFactor
            ' The extrusion is lengthened by maxwidth at each cut end so the angled clip plane has
            ' material to trim; a 5 m span with maxwidth 0.3 and both cuts gives a 5.6 m solid.
            If AllowCutStart Then
                walerLength += maxwidth
            End If
            If AllowCutEnd Then
                walerLength += maxwidth
            End If

            ' Direction of the waler from start node to end node, scaled to export units
            Dim extrDir As New NODE(False) With {.X = NN2.X - NN1.X, .Y = NN2.Y - NN1.Y, .Z = NN2.Z - NN1.Z}
            extrDir.X *= scaleFactor
            extrDir.Y *= scaleFactor
            extrDir.Z *= scaleFactor

            ' ====================================================================
            ' CREATE TWO PARALLEL CHANNEL BEAMS
            ' ====================================================================

            ' Normalize the direction vector here
            Dim magnitude As Double = Math.Sqrt(extrDir.X ^ 2 + extrDir.Y ^ 2 + extrDir.Z ^ 2)
            ' NN1 and NN2 must differ; a zero magnitude gives NaN components here and in the start
            ' point.
            Dim DXNormVect As New NODE(False) With {.X = extrDir.X / magnitude, .Y = extrDir.Y / magnitude, .Z = extrDir.Z / magnitude}

            Dim BeamsList As New List(Of Integer)
            Dim typename As String
            For ibeam As Integer = 0 To nbeams - 1
                ' The offset is added to the global Z of the start point, so the pair is stacked
                ' vertically whatever AngleFromHorizontalRad is.
                Dim Zdpos As Double = startOffset + ibeam * (d + Cclear)   ' Z offset from centerline to centerline of flanges

                Dim ProfPos As New NODE(False)

                ' Rotate the profile normal too, else the Webs will be oriented incorrectly
                If ibeam = 0 Then
                    ' ProfPos becomes the placement reference direction; the two beams get
                    ' opposite vectors so their channels face opposite ways. At angle 0 these are
                    ' (0,0,-1) and (0,0,1).
                    ProfPos.X = -System.Math.Sin(AngleFromHorizontalRad)
                    ProfPos.Y = 0
                    ProfPos.Z = -System.Math.Cos(AngleFromHorizontalRad)
                    typename = "DeepEX Channel Waler Beam (Top - Flanges Down)"
                Else
                    ProfPos.X = System.Math.Sin(AngleFromHorizontalRad)
                    ProfPos.Y = 0
                    ProfPos.Z = System.Math.Cos(AngleFromHorizontalRad)
                    typename = "DeepEX Channel Waler Beam (Bottom - Flanges Up)"
                End If

                ' ====================================================================
                ' CREATE PLACEMENT BASED ON LOCATION
                ' ====================================================================

                If AllowCutStart = False Then
                    ' Position at NN1 (start node)
                    ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * scaleFactor},{NN1.Y * scaleFactor},{(NN1.Z * scaleFactor) + Zdpos}));"))
                Else
                    ' Move the start back along the waler by the cut allowance
                    Dim ForwardBeam As NODE = extrDir.Clone(False)
                    ' This is the same unit vector as DXNormVect. Moving the start back by
                    ' maxwidth puts NN1 at local z = maxwidth, where the start clip plane sits.
                    ' Without a start cut the solid begins at NN1 and any end allowance lies past
                    ' NN2.
                    ForwardBeam.X *= (1.0 / magnitude)
                    ForwardBeam.Y *= (1.0 / magnitude)
                    ForwardBeam.Z *= (1.0 / magnitude)
                    ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({(NN1.X * scaleFactor) - (maxwidth * ForwardBeam.X)},{(NN1.Y * scaleFactor) - (maxwidth * ForwardBeam.Y)},{(NN1.Z * scaleFactor) + Zdpos - (maxwidth * ForwardBeam.Z)}));"))
                End If
                Dim e1A As Integer = entityId
                ' Every entity takes the current entityId and then advances it, so ids stay
                ' consecutive and the caller's counter ends one past the last entity written.
                entityId += 1


                'Position vector must be location of starting point in global coordinates.
                ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({DXNormVect.X},{DXNormVect.Y},{DXNormVect.Z}));"))
                Dim e1B As Integer = entityId
                entityId += 1
                ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({ProfPos.X},{ProfPos.Y},{ProfPos.Z}));"))
                Dim e1C As Integer = entityId
                entityId += 1


                'Waler start point
                ifcContent.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{e1A},#{e1B},#{e1C});")
                Dim MemAxisas3D = entityId
                entityId += 1
                ' The placement is relative to the storey placement, while the point above is
                ' built from model coordinates.
                ifcContent.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{MemAxisas3D});")
                Dim localPlacementStart = entityId
                entityId += 1

                ' Create 3D solid geometry for waler (channel profile extruded along main direction)
                ifcContent.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
                Dim e2A As Integer = entityId
                entityId += 1
                ifcContent.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")
                Dim e2B As Integer = entityId
                entityId += 1
                ifcContent.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")
                Dim e2C As Integer = entityId
                entityId += 1
                ifcContent.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{e2A},#{e2B},#{e2C});")
                Dim AreaAxisas3D = entityId
                entityId += 1

                ' e2B doubles as the extrusion direction, so the solid runs along local Z, which
                ' the beam placement aligns with DXNormVect.
                ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCEXTRUDEDAREASOLID(#{ChannelProfileId},#{AreaAxisas3D},#{e2B},{walerLength});"))
                Dim extAreaId As Integer = entityId
                entityId += 1
                ' ====================================================================
                ' CREATE END CUTS
                ' ====================================================================
                ' Use solid-based cutting so the cut becomes part of the solid representation.
                Dim currentSolidId As Integer = extAreaId  ' Start with base extrusion

                ' START CUT: clip plane placed at the start of the extrusion

                If AllowCutStart = True Then
                    Dim AlignVector_Start As New NODE(False)
                    AlignVector_Start.X = NN2.X - NN1.X
                    AlignVector_Start.Y = NN2.Y - NN1.Y
                    AlignVector_Start.Z = 0
                    Dim AlignVector_StartLength As Double = Math.Sqrt(AlignVector_Start.X ^ 2 + AlignVector_Start.Y ^ 2)
                    If AlignVector_StartLength > 0.00001 Then
                        AlignVector_Start.X /= AlignVector_StartLength
                        AlignVector_Start.Y /= AlignVector_StartLength
                    End If
                    Dim HorzRef_Start As New NODE(False)
                    Dim angpRad_Start = FindAngle_From3Points(HorzRef_Start, extrDir, globalCutVectorStart) ' Find Angle Between Direction of Beam and The Cutting Line (AngBM )
                    ' This angle is taken from the beam direction, so tan(pi/2 + angle) is about 0
                    ' at 90 degrees and the normal becomes (0,0,-1), a square cut; at 45 degrees
                    ' it is -1, giving (0,1,-1). Angles near 0 or 180 degrees make the tangent
                    ' unbounded.
                    Dim angRef_StartT = System.Math.Tan((System.Math.PI / 2) + angpRad_Start)
                    ' The normal has no local X part, so the cut plane only tilts about the
                    ' reference direction set from ProfPos.
                    ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({0},{-angRef_StartT},{-1}));"))
                    Dim e7 As Integer = entityId
                    entityId += 1

                    ' Clip plane offset into the beam by the cut allowance
                    ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{maxwidth}));"))
                    Dim e12 As Integer = entityId
                    entityId += 1
                    ' #12 is a fixed entity id outside the numbering kept by entityId; it must
                    ' already exist in the file for this placement to resolve.
                    ifcContent.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{e12},#{e7},#12);")
                    Dim e13 As Integer = entityId
                    entityId += 1
                    ifcContent.AppendLine($"#{entityId}= IFCPLANE(#{e13});")
                    Dim e14 As Integer = entityId
                    entityId += 1
                    ' The normal points back toward the start, and with the agreement flag false
                    ' the half-space is the side the normal points into, so the difference removes
                    ' the allowance before the plane and keeps the beam from NN1 on.
                    ifcContent.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{e14},.F.);")
                    Dim e15 As Integer = entityId
                    entityId += 1

                    ' APPLY BOOLEAN CLIPPING DIRECTLY TO SOLID
                    ifcContent.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{e15});")
                    ' Chaining currentSolidId makes the end cut clip the already start-clipped
                    ' solid, and the last id is the one placed in the representation.
                    currentSolidId = entityId
                    entityId += 1
                End If

                If AllowCutEnd = True Then
                    Dim AlignVector_End As New NODE(False)
                    AlignVector_End.X = NN2.X - NN1.X
                    AlignVector_End.Y = NN2.Y - NN1.Y
                    AlignVector_End.Z = 0
                    Dim AlignVector_EndLength As Double = Math.Sqrt(AlignVector_End.X ^ 2 + AlignVector_End.Y ^ 2)
                    ' With no horizontal span the vector stays zero, so CutLegDir_End is zero too.
                    If AlignVector_EndLength > 0.00001 Then
                        AlignVector_End.X /= AlignVector_EndLength
                        AlignVector_End.Y /= AlignVector_EndLength
                    End If

                    ' Cut leg direction: horizontal and perpendicular to the waler
                    Dim CutLegDir_End As New NODE(False)
                    ' Rotates the plan direction by -90 degrees; a waler along (1,0,0) gives
                    ' (0,-1,0).
                    CutLegDir_End.X = AlignVector_End.Y
                    CutLegDir_End.Y = -AlignVector_End.X
                    CutLegDir_End.Z = 0

                    Dim HorzRef_End As New NODE(False)
                    Dim angpRad_End = FindAngle_From3Points(HorzRef_End, globalCutVectorEnd, CutLegDir_End) ' Find Angle Between Direction of Beam and The Cutting Line (AngBM )
                    ' Unlike the start cut, this angle is measured from the horizontal
                    ' perpendicular to the waler, so an angle of 0 gives a square end and 45
                    ' degrees gives the normal (0,-1,-1).
                    Dim angRef_EndT = System.Math.Tan(angpRad_End)
                    ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({0},{-angRef_EndT},{-1}));"))
                    Dim SlopeCutNormal2 As Integer = entityId
                    entityId += 1


                    ' Clip plane placed the cut allowance before the end of the extrusion
                    ifcContent.AppendLine(System.FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{walerLength - maxwidth}));"))
                    Dim SlopeCutClipPlacement2 As Integer = entityId
                    entityId += 1
                    ifcContent.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{SlopeCutClipPlacement2},#{SlopeCutNormal2},#12);")
                    Dim SlopeCutPlacement2 As Integer = entityId
                    entityId += 1
                    ifcContent.AppendLine($"#{entityId}= IFCPLANE(#{SlopeCutPlacement2});")
                    Dim SlopeCutPlanar2 As Integer = entityId
                    entityId += 1
                    'Slope Cut
                    ifcContent.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{SlopeCutPlanar2},.T.);")
                    Dim SlopeCut2 As Integer = entityId
                    entityId += 1
                    'Set the Slope Cut
                    ifcContent.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{SlopeCut2});")
                    currentSolidId = entityId
                    entityId += 1
                End If


                ' Determine IFC representation type based on whether any cut was applied
                Dim IfctypeCutStart As String = If(AllowCutStart = True OrElse AllowCutEnd = True, "Clipping", "SweptSolid")

                ' Shape representation with the final solid (SweptSolid or CSG with cutting)
                ifcContent.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','{IfctypeCutStart}',(#{currentSolidId}));")
                Dim shapeRepresentationId As Integer = entityId
                entityId += 1
                ifcContent.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepresentationId}));")
                Dim productDefShapeId As Integer = entityId
                entityId += 1

                ' ====================================================================
                ' CREATE IFC BEAM ENTITY (INDIVIDUAL WALER MEMBER)
                ' ====================================================================

                ' Individual waler beam entity with proper placement
                Dim newGUID = GenerateIFCGUID()
                Dim walerTag As String = If(ibeam = 0, $"{wsec.BM.DES}_TOP", $"{wsec.BM.DES}_BOTTOM")
                ' #4 is a fixed entity id that must exist in the file; the assembly and group
                ' below use it too.
                ifcContent.AppendLine($"#{entityId}= IFCBEAM('{newGUID}',#4,'{walerTag}','{typename}',$,#{localPlacementStart},#{productDefShapeId},'Tag',$);")
                Dim beamId As Integer = entityId
                entityId += 1


                BeamsList.Add(beamId)

                ' Store material association for spreadsheet export (steel beam profile)
                Dim WalerMaterialId As Integer = Math.Max(wsec.SteelMatIndex, 0)
                StoreWalerMaterialAssociation(beamId, WalerMaterialId, walerTag)
            Next

            ' ====================================================================
            ' GROUP BOTH BEAMS INTO ONE ASSEMBLY
            ' ====================================================================

            Dim AssemblyGuid = GenerateIFCGUID()
            ' The angle is shown in degrees only when rotated; 0.5236 rad shows as " (Rotated
            ' 30.0°)".
            Dim rotationLabel As String = If(AngleFromHorizontalRad <> 0, $" (Rotated {AngleFromHorizontalRad * 180 / Math.PI:F1}°)", "")
            ' The assembly reuses the storey placement instead of getting its own, and has no
            ' shape.
            ifcContent.AppendLine($"#{entityId}= IFCELEMENTASSEMBLY('{AssemblyGuid}',#4,'{wsec.BM.DES}_DOUBLE_CHANNEL','Double Channel Waler Assembly{rotationLabel}',$,#{storeyPlacementId},$,$,.NOTDEFINED.,.NOTDEFINED.);")
            Dim AssemblyID As Integer = entityId
            entityId += 1

            ' Relationship of the beams to the assembly
            ifcContent.AppendLine($"#{entityId}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,$,$,#{AssemblyID},({String.Join(",", BeamsList.Select(Function(id) $"#{id}"))}));")
            entityId += 1

            ' Track which beams belong to this assembly for 3D viewer fallback
            WalerAssemblies(AssemblyID) = BeamsList

            ' The beams carry their own placements, so the caller gets the storey placement as the
            ' waler placement.
            WalerPlacementID = storeyPlacementId
            walerId = AssemblyID

            ExportDoubleSteelChannelBeams3D_Waler = ifcContent.ToString()

        End Function

        ''' <summary>
        ''' Gets all beam entity IDs that belong to a specific waler assembly
        ''' Enables 3D viewer fallback when IfcRelAggregates relationships are broken
        ''' </summary>
        ''' <param name="assemblyId">The assembly entity ID (e.g., 4201)</param>
        ''' <returns>List of beam entity IDs belonging to the assembly, or empty list if not found</returns>
        Public Shared Function GetBeamsForWalerAssembly(ByVal assemblyId As Integer) As List(Of Integer)
            If WalerAssemblies.ContainsKey(assemblyId) Then
                ' Returns a copy, so callers cannot change the stored list.
                Return New List(Of Integer)(WalerAssemblies(assemblyId))
            Else
                ' An unknown ID gives an empty list, never Nothing.
                Return New List(Of Integer)()
            End If
        End Function

        ''' <summary>
        ''' Gets all individual WALER BEAM IDs (not assemblies) that belong to any waler assembly
        ''' </summary>
        ''' <returns>List of all waler beam entity IDs across all assemblies</returns>
        Public Shared Function GetAllWalerBeamIdsForSpatialContainment() As List(Of Integer)
            Dim allWalerBeamIds As New List(Of Integer)
            ' Beams are concatenated per assembly without removing duplicates.
            For Each assemblyEntry As KeyValuePair(Of Integer, List(Of Integer)) In WalerAssemblies
                allWalerBeamIds.AddRange(assemblyEntry.Value)
            Next
            Return allWalerBeamIds
        End Function
    End Class

End Module
End Namespace
