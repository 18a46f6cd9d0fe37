Imports System.Xml
Imports Newtonsoft.Json
Imports DEEPEX2014.MODJSONMODEL
Imports GeometryLibNet
Imports System.Text
Imports DEEPEX2014.MODprojectInfo
Imports System.Linq


Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Public Class WallEntityInfo
        Public Property WallId As Integer
        Public Property BuildingId As Integer
    End Class

    ''' <summary>
    ''' Main class for exporting DeepEX 3D project data to JSON BIM format.
    ''' </summary>
    Partial Public Class ExportDeepEX3DtoJSONBIM
        Public Shared ExcavationExportType As Integer = 0 ''0-surface rectangle, 1- use cuts, 2- use boolean intersection 
        ''' <summary>
        ''' Variables for Export
        ''' </summary>
        Public Shared ExportSupportElementsStatus As Boolean = True
        Public Shared ExportExcavationSurfacesStatus As Boolean = True
        Public Shared ExportSlabs3Dstatus As Boolean = True
        Public Shared WallReinforcementDetail As Integer = 2 ''0 no rebar 1 only single longitudinal line at the centerline. 2-Extrusions with triangularMesh units.
        Public Shared PileReinforcementDetail As Integer = 2 ''0 no rebar 1 only single longitudinal line at the centerline. 2-Extrusions with triangularMesh units.

        Public Shared ConcreteMaterialIDS As New List(Of Integer)
        Public Shared SteelMaterialIDS As New List(Of Integer)
        Public Shared TimberMaterialIDS As New List(Of Integer)
        Public Shared RebarMaterialIDS As New List(Of Integer)
        Private Shared MaterialAssociations As New List(Of MaterialAssociationInfo)
        Private Shared StrutMaterialAssociations As New List(Of StrutMaterialInfo)
        Private Shared StrutProfiles As New Dictionary(Of String, Integer)
        Private Shared ProfileContentStorage As New StringBuilder()
        Private Shared ConcreteProfiles As New Dictionary(Of String, Integer)
        Private Shared ConcreteStrutMaterialAssociations As New List(Of ConcreteStrutMaterialInfo)
        Private Shared ConnectorProfiles As New Dictionary(Of String, Integer)
        Private Shared ConnectorProfileContentStorage As New StringBuilder()
        Private Shared ConnectorMaterialAssociations As New List(Of ConnectorMaterialInfo)
        Private Shared WalerMaterialAssociations As New List(Of WalerMaterialInfo)
        Private Shared WalerProfileContentStorage As New StringBuilder()
        Private Shared WaleProfiles As New Dictionary(Of String, Integer)
        Private Shared WalerAssemblies As New Dictionary(Of Integer, List(Of Integer))
        Private Shared TimberProfiles As New Dictionary(Of String, Integer)
        Private Shared WallProfileContentStorage As New StringBuilder()
        Private Shared WallSectionProfiles As New Dictionary(Of String, Integer)
        Private Shared WallSectionAssemblies As New Dictionary(Of Integer, List(Of Integer))
        Private Shared WallElementContentStorage As New StringBuilder()
        Private Shared WallSectionMaterialAssociations As New List(Of WallSectionMaterialInfo)
        Private Shared AnchorMaterialAssociations As New List(Of AnchorMaterialInfo)
        Private Shared Slabs3DMaterialAssociation As New List(Of ConcreteStrutMaterialInfo)
        Private Shared StrutStageAssignments As New List(Of ElementStageAssignment)
        Private Shared AnchorStageAssignments As New List(Of ElementStageAssignment)
        Private Shared WaleStageAssignments As New List(Of ElementStageAssignment)
        Private Shared SlabStageAssignments As New List(Of ElementStageAssignment)
        Private Shared WallStageAssignments As New List(Of ElementStageAssignment)
        Private Shared LaggingStageAssignments As New List(Of ElementStageAssignment)
        Private Shared GroundElementIdForVoiding As Integer = 0
        Private Shared StoredExcavationSolids As New List(Of ExcavationSolid)
        Public Shared ExcavationStageAssignments As New List(Of ElementStageAssignment)
        Public Shared StiffenerPlateIds As New List(Of Integer)
        Private Shared PileSectionProfiles As New Dictionary(Of String, Integer)
        Private Shared PileSectionProfileContentStorage As New StringBuilder()
        Private Shared SupportElementMaterialAssociations As New List(Of SupportElementMaterialInfo)
        Private Shared SupportElementStageAssignments As New List(Of ElementStageAssignment)

        ''' <summary>
        ''' Element names must match the Case labels in ReadXML exactly. Note the XML name
        ''' "ExportSlabs3DStatus" differs in case from the field name. CStr of a Boolean writes
        ''' "True"/"False", which ReadXML converts back.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef wn As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "BIMEXPORTSETTINGS")
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("ExcavationExportType", CStr(ExcavationExportType))
            wn.WriteElementString("ExportSupportElementsStatus", CStr(ExportSupportElementsStatus))
            wn.WriteElementString("ExportExcavationSurfacesStatus", CStr(ExportExcavationSurfacesStatus))
            wn.WriteElementString("ExportSlabs3DStatus", CStr(ExportSlabs3Dstatus))
            wn.WriteElementString("WallReinforcementDetail", CStr(WallReinforcementDetail))
            wn.WriteElementString("PileReinforcementDetail", CStr(PileReinforcementDetail))

            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Values are converted implicitly from InnerText, so non-numeric or non-Boolean text
        ''' throws an InvalidCastException. Missing elements keep their current values, and unknown
        ''' element names are ignored.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xmlsubitem As XmlNode In wn
                Select Case xmlsubitem.LocalName
                    Case "ExcavationExportType"
                        ExcavationExportType = xmlsubitem.InnerText
                    Case "ExportSupportElementsStatus"
                        ExportSupportElementsStatus = xmlsubitem.InnerText
                    Case "ExportExcavationSurfacesStatus"
                        ExportExcavationSurfacesStatus = xmlsubitem.InnerText
                    Case "ExportSlabs3DStatus"
                        ExportSlabs3Dstatus = xmlsubitem.InnerText
                    Case "WallReinforcementDetail"
                        WallReinforcementDetail = xmlsubitem.InnerText
                    Case "PileReinforcementDetail"
                        PileReinforcementDetail = xmlsubitem.InnerText

                End Select

            Next
        End Sub
        ''' <summary>
        ''' May be Nothing. The lagging association step checks for that and for an empty list
        ''' before using it.
        ''' </summary>
        Public Shared LaggingAssignments As List(Of LaggingBIM)
        ''' <summary>
        ''' Generates an IFC file from the provided Project3D_Deep object and saves it to the specified file path.
        ''' </summary>
        ''' <param name="P3">The Project3D_Deep object containing project data.</param>
        ''' <param name="MyFilePath">The file path where the IFC file will be saved.</param>
        Public Shared Sub GenerateIFCFile(ByRef P3 As Project3D_Deep, ByRef MyFilePath As String)
            ' The whole text is built before anything is written, so a failure while building
            ' leaves any existing file untouched. WriteAllText overwrites an existing file. The
            ' original exception is kept as InnerException.
            Try
                ' The walls are looked up in the project's DeepExLink model, which a new project leaves
                ' empty until something fills it (the 3D views build it from the project when they
                ' open, as this does).
                If Not P3.DxLinkWrap.wallPerimetersUpdated Then P3.InitializeFromProject()
                Dim IFCheader As String = GenerateIFCHeader()
                Dim IFCbody As String = ExportDeepEXproject(P3)
                Dim IFCfooter As String = GenerateIFCFooter()
                Dim ifcComplete As String = IFCheader & vbNewLine & IFCbody & vbNewLine & IFCfooter
                IO.File.WriteAllText(MyFilePath, ifcComplete)
            Catch ex As Exception
                Throw New Exception($"Error generating IFC file: {ex.Message}", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Generates the IFC file header with metadata.
        ''' </summary>
        ''' <returns>The IFC header as a string.</returns>
        Private Shared Function GenerateIFCHeader() As String
            Dim header As New Text.StringBuilder()
            ' Basic IFC header structure (STEP-21 format)
            header.AppendLine("ISO-10303-21;")
            header.AppendLine("HEADER;")
            header.AppendLine("FILE_DESCRIPTION(('ViewDefinition [ReferenceView_V1.2]'),'2;1');")
            ' The FILE_NAME name field is always "DeepEX_Export.ifc", whatever MyFilePath is. The
            ' timestamp is local time.
            header.AppendLine($"FILE_NAME('{System.IO.Path.GetFileName("DeepEX_Export.ifc")}','{DateTime.Now:yyyy-MM-ddTHH:mm:ss}',('DeepEX User'),('Sample Geotech Inc'),'DeepEX IFC Exporter','DeepEX','');")
            header.AppendLine("FILE_SCHEMA(('IFC4X3'));") ' Using IFC4X3 for extended support
            header.AppendLine("ENDSEC;")
            header.AppendLine("DATA;")
            Return header.ToString()
        End Function

        ''' <summary>
        ''' Generates the IFC file footer.
        ''' </summary>
        ''' <returns>The IFC footer as a string.</returns>
        Private Shared Function GenerateIFCFooter() As String
            Return "ENDSEC;" & vbNewLine & "END-ISO-10303-21;"
        End Function

        ''' <summary>
        ''' Generates a GUID for IFC entities.
        ''' </summary>
        ''' <returns>A GUID string formatted for IFC.</returns>
        Private Shared Function GenerateIFCGUID() As String
            ' Create a new GUID
            Dim guidObject As Guid = Guid.NewGuid()
            Dim guidBytes As Byte() = guidObject.ToByteArray()

            ' Convert to the IFC base64 alphabet: 2 bits in the first character, then 6 bits each
            Const ifcChars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_$"
            Dim sbGuid As New StringBuilder(22)
            sbGuid.Append(ifcChars(guidBytes(0) >> 6))
            For i As Integer = 0 To 20
                Dim v As Integer = 0
                For b As Integer = 0 To 5
                    Dim pos As Integer = 2 + i * 6 + b
                    v = (v << 1) Or ((guidBytes(pos \ 8) >> (7 - pos Mod 8)) And 1)
                Next
                sbGuid.Append(ifcChars(v))
            Next
            Dim base64Guid As String = sbGuid.ToString()

            ' Clean up and format for IFC (remove special characters, limit length)
            base64Guid = base64Guid.Replace("/", "_").Replace("+", "$").Replace("=", "")

            ' The 128 GUID bits encode to exactly 22 characters, the IFC GlobalId length. The
            ' truncate and pad branches only act if that length ever changes.
            Return If(base64Guid.Length > 22, base64Guid.Substring(0, 22), If(base64Guid.Length < 22, base64Guid.PadRight(22, "0"c), base64Guid))

        End Function

        ''' <summary>
        ''' Builds the IFC data section for the project.
        ''' </summary>
        ''' <param name="P3">Current project</param>
        ''' <returns>The IFC entity lines as a string</returns>
        Public Shared Function ExportDeepEXproject(ByRef P3 As Project3D_Deep) As String
            Dim IFCstring As String
            Dim Ilines As New List(Of String)
            ' These caches are Shared and outlive a single export. Clearing them here keeps a
            ' second export in the same session from reusing the previous project's associations,
            ' stage assignments and solids.
            MaterialAssociations.Clear()
            ClearStrutMaterialAssociations()
            ClearWalerMaterialAssociations()
            ClearWallSectionMaterialAssociations()
            AnchorMaterialAssociations.Clear()
            ClearAllStageAssignments()
            ClearStiffenerPlateStorage()
            ClearSupportElementCaches()

            StoredExcavationSolids.Clear()
            'CREATE ALL NEW ELEMENTS IN A COMPLETE MODEL
            Dim LastID As Integer = 1

            ' Create basic IFC entities
            Ilines.Add("#1= IFCPERSON($,'User','DeepEX',$,$,$,$,$);")
            Ilines.Add("#2= IFCORGANIZATION($,'Sample Geotech Inc',$,$,$);")
            Ilines.Add("#3= IFCPERSONANDORGANIZATION(#1,#2,$);")
            ' The last field is the creation date as Unix seconds, taken at export time.
            Ilines.Add("#4= IFCOWNERHISTORY(#3,$,$,.ADDED.,$,$,$," & DateTimeOffset.Now.ToUnixTimeSeconds() & ");")
            ' #1 to #4 are hardcoded above, so numbering continues at 5. Every element references
            ' #4 as its owner history.
            LastID = 5

            ' Enhanced IFC structure with proper spatial hierarchy
            ' Export units and get the ID for IFCSIUNIT entities used in unit assignment
            Dim IFCunits As String = ExportUnits(P3.GeneralInfo, LastID)
            Ilines.Add(IFCunits)

            ' LastID is 11 here, so these lines produce #11 Z direction, #12 X direction, #13
            ' origin, #14 world placement, #15 model context, #16 Body and #17 Axis sub-contexts.
            ' Hardcoded references elsewhere rely on this layout.
            Ilines.Add($"#{LastID}= IFCDIRECTION((0.0,0.0,1.0));")
            Ilines.Add($"#{LastID + 1}= IFCDIRECTION((1.0,0.0,0.0));")
            Ilines.Add($"#{LastID + 2}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Ilines.Add($"#{LastID + 3}= IFCAXIS2PLACEMENT3D(#{LastID + 2},#{LastID},#{LastID + 1});")
            Ilines.Add($"#{LastID + 4}= IFCGEOMETRICREPRESENTATIONCONTEXT($,'Model',3,1.0E-05,#{LastID + 3},$);") ' Model context for Body and Axis
            Ilines.Add($"#{LastID + 5}= IFCGEOMETRICREPRESENTATIONSUBCONTEXT('Body','Model',*,*,*,*,#{LastID + 4},$,.MODEL_VIEW.,$);") ' Body sub-context
            Ilines.Add($"#{LastID + 6}= IFCGEOMETRICREPRESENTATIONSUBCONTEXT('Axis','Model',*,*,*,*,#{LastID + 4},$,.GRAPH_VIEW.,$);") ' Axis sub-context

            Dim IFCGEO As Integer = LastID + 4
            Dim IFCGEOBODY = LastID + 5 ' Use for surface elements (floors, walls)
            Dim IFCGEOAXIS = LastID + 6 ' Use for beam elements (struts, waler beams, anchors)
            Dim IFCPLACEMENT3D As Integer = LastID + 3

            LastID = LastID + 7
            Dim IFCPROJECT = LastID
            ' The trailing #10 is the IFCUNITASSIGNMENT written by ExportUnits. It starts at #5
            ' and emits five SI units (#5 to #9), so the assignment lands on #10. Adding or
            ' removing a unit there breaks this reference.
            Ilines.Add($"#{LastID}= IFCPROJECT('{GenerateIFCGUID()}',#4,'DeepEX Project',$,$,$,$,(#{IFCGEO}),#10);")

            ' Continue with site and building structure
            LastID += 1

            ' Export display units to IFCUNITASSIGNMENT for visualization (English units)
            If P3.GeneralInfo.UnitSystem = UnitConversion.UnitSystemType.UnitsUS Then
                ExportDisplayUnits(P3.GeneralInfo.UnitSystem, LastID)
            End If

            ' The project-level placement has no parent and uses the world axis placement (#14).
            ' Site, building and storey placements chain from it in that order.
            Ilines.Add($"#{LastID}= IFCLOCALPLACEMENT($,#{IFCPLACEMENT3D});")
            Dim IFCprojectLocationNeutral = LastID
            LastID += 1
            Ilines.Add($"#{LastID}= IFCSITE('{GenerateIFCGUID()}',#4,'Project Site',$,$,#{IFCprojectLocationNeutral},$,$,.ELEMENT.,$,$,$,$,$);")
            Dim IFCSITE = LastID ' Store actual site ID
            LastID += 1

            ' Create building
            Dim bID As Integer = 0
            Dim bIFCID As Integer = 0
            Dim dUnit As Double = 1.0
            Dim dRotation As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = UnitConversion.UnitSystemType.UnitsUS Then
                ' 0.3048 converts feet to metres. ConvDX is scaled by the same factor, so it ends
                ' up in the same length unit as dUnit-scaled values.
                dUnit = 0.3048 ' Convert feet to meters
                dRotation *= 0.3048 ' Adjust rotation for US units
            End If

            ' Initialize ground element ID for voiding
            GroundElementIdForVoiding = -1

            ' Export natural ground surface based on export type
            If ExportExcavationSurfacesStatus Then


                ' Only 2 and 1 have dedicated ground exports. Any other value, including
                ' out-of-range ones read from XML, falls through to the uncut raw terrain.
                If ExcavationExportType = 2 Then
                    ' Boolean clipping approach - raw terrain grid for clipping objects
                    Dim naturalSurface = ExportNaturalGroundSurfaceWithBooleanClipping(P3, LastID, IFCGEOBODY, IFCprojectLocationNeutral, bID, bIFCID, dUnit)
                    If Not String.IsNullOrEmpty(naturalSurface) Then
                        Ilines.Add(naturalSurface)
                    End If
                ElseIf ExcavationExportType = 1 Then
                    ' Cuts approach - single polygon to cut terrain grid (keep existing)
                    Dim naturalSurface = ExportNaturalGroundSurfaceWithCuts(P3, LastID, IFCGEOBODY, IFCprojectLocationNeutral, bID, bIFCID, dUnit)
                    If Not String.IsNullOrEmpty(naturalSurface) Then
                        Ilines.Add(naturalSurface)
                    End If
                Else
                    ' Default: No excavation cut - raw terrain
                    Dim naturalSurface = ExportNaturalGroundSurface(P3, LastID, IFCGEOBODY, IFCprojectLocationNeutral, bID, bIFCID)
                    If Not String.IsNullOrEmpty(naturalSurface) Then
                        Ilines.Add(naturalSurface)
                    End If
                End If
                ' Store ground element ID for potential voiding operations
                GroundElementIdForVoiding = bIFCID
            End If

            ' Enhanced local placement with proper coordinate transformation
            Ilines.Add($"#{LastID}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim IFCBuildingSITELocationPoint = LastID
            LastID += 1
            ' #11 and #12 are the Z and X IFCDIRECTIONs written above. They only land on those
            ' numbers because ExportUnits moves LastID from 5 to 11. Any change to the unit count
            ' shifts them.
            Ilines.Add($"#{LastID}= IFCAXIS2PLACEMENT3D(#{IFCBuildingSITELocationPoint},#11,#12);")
            Dim IFCBuildingSITELocationAxis2 = LastID
            LastID += 1
            ' The building placement is relative to the site-level placement, and the storey is
            ' relative to the building. Coordinates therefore pass unchanged through all three
            ' levels, each having a zero offset.
            Ilines.Add($"#{LastID}= IFCLOCALPLACEMENT(#{IFCprojectLocationNeutral},#{IFCBuildingSITELocationAxis2});")
            Dim IFCBuildingLocationMatrix = LastID
            LastID += 1
            ' Set Building elevation to 0 - coordinates now represent true elevations
            Ilines.Add($"#{LastID}= IFCBUILDING('{GenerateIFCGUID()}',#4,'Excavation Building',$,$,#{IFCBuildingLocationMatrix},$,$,.ELEMENT.,$,$,$);")
            Dim IFCBuilding = LastID ' Store actual building ID
            LastID += 1

            ' Create building storey
            Ilines.Add($"#{LastID}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim IFCStoreLocationPoint = LastID
            LastID += 1
            ' Uses the same hardcoded #11 (Z axis) and #12 (X axis) as the building placement.
            ' Both depend on ExportUnits producing exactly six entities.
            Ilines.Add($"#{LastID}= IFCAXIS2PLACEMENT3D(#{IFCStoreLocationPoint},#11,#12);")
            Dim IFCStoreLocationAxis2 = LastID
            LastID += 1
            Ilines.Add($"#{LastID}= IFCLOCALPLACEMENT(#{IFCBuildingLocationMatrix},#{IFCStoreLocationAxis2});")
            Dim IFCStoreLocationMatrix = LastID
            LastID += 1
            ' Set Storey elevation to 0.0 
            Ilines.Add($"#{LastID}= IFCBUILDINGSTOREY('{GenerateIFCGUID()}',#4,'Ground Level',$,$,#{IFCStoreLocationMatrix},$,$,.ELEMENT.,0.0);")
            Dim IFCStorey = LastID ' Store actual storey ID
            LastID += 1

            ' Export material definitions FIRST - these must come before elements that reference them
            Ilines.Add(ExportMaterials(P3, LastID))

            ' Export walls in groups - wall perimeters produce multiple walls
            Dim lstWalls As New List(Of Integer)
            ' These wall caches are filled during ExportWallPerimeters and read back afterward for
            ' section associations and containment. They must be reset before each export for the
            ' same reason as the caches above.
            WallElementContentStorage.Clear() ' Reset wall storage
            WallSectionProfiles.Clear() ' Reset profile storage
            WallSectionAssemblies.Clear()

            ' Proper BIM structure: walls with their associated diaphragms and groundwater modeling
            If P3.WallPerimeters IsNot Nothing Then

                ' Generate lagging elements for walls without lagging and populate LaggingMaterialAssociation list
                GenerateLaggingElementsForWallPerimeters(P3, dRotation, dUnit)

                Dim lstWallPerimeters As List(Of String) = ExportWallPerimeters(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstWalls)
                If lstWallPerimeters IsNot Nothing Then
                    Ilines.AddRange(lstWallPerimeters)
                End If
            End If


            ' Export Struts3D to IFC using tapered profile information and IFCINDEXEDPOLYCURVE for multi-segment profiles
            Dim lstStruts3D As New List(Of Integer)
            If P3.Struts3D IsNot Nothing AndAlso P3.Struts3D.Count > 0 Then
                Dim IFCStruts3DElements As String = ExportStruts3D(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstStruts3D)
                If Not String.IsNullOrEmpty(IFCStruts3DElements) Then
                    Ilines.Add(IFCStruts3DElements)
                End If
            End If

            ' Export Waler segments to IFC
            Dim lstWaleSegments As New List(Of Integer)
            If P3.WaleSegments IsNot Nothing Then
                Dim IFCWaleSegmentElements As String = ExportWaleSegments3D(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstWaleSegments)
                If Not String.IsNullOrEmpty(IFCWaleSegmentElements) Then
                    Ilines.Add(IFCWaleSegmentElements)
                End If
            End If

            ' Export Anchors3D to IFC
            Dim lstAnchors3D As New List(Of Integer)
            If P3.Anchors3D IsNot Nothing AndAlso P3.Anchors3D.Count > 0 Then
                Dim IFCAnchors3DElements As String = ExportAnchors3D(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstAnchors3D, dRotation, dUnit)
                If Not String.IsNullOrEmpty(IFCAnchors3DElements) Then
                    Ilines.Add(IFCAnchors3DElements)
                End If
            End If

            ' Export Slabs3D to IFC
            Dim lstSlabs3D As New List(Of Integer)
            If ExportSlabs3Dstatus Then
                If P3.Slabs3D IsNot Nothing AndAlso P3.Slabs3D.Count > 0 Then
                    Dim IFCSlabs3DElements As String = ExportSlabs3D(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstSlabs3D)
                    If Not String.IsNullOrEmpty(IFCSlabs3DElements) Then
                        Ilines.Add(IFCSlabs3DElements)
                    End If
                End If
            End If


            ' Export Excavation Surfaces (local excavation boundaries) to IFC
            Dim lstExcavationSurfaces As New List(Of Integer)
            If ExportExcavationSurfacesStatus Then

                ' Use different export approach based on setting
                If ExcavationExportType = 0 Then
                    ' Simple rectangle approach - each surface becomes a separate rectangle
                    If P3.Surfaces3D IsNot Nothing AndAlso P3.Surfaces3D.Count > 1 Then
                        Dim IFCExcavationSurfaces As String = ExportExcavationSurfaces(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstExcavationSurfaces, dUnit)
                        If Not String.IsNullOrEmpty(IFCExcavationSurfaces) Then
                            Ilines.Add(IFCExcavationSurfaces)
                        End If
                    End If
                Else
                    ' tru voids are deactivated at the moment
                    If ExcavationExportType = 2 Then
                        ' Boolean clipping approach - export entities for clipping only (no voids in ground)
                        If P3.Surfaces3D IsNot Nothing AndAlso P3.Surfaces3D.Count > 1 Then
                            Dim IFCExcavationSurfaces As String = ExportExcavationEntitiesForBooleanClipping(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstExcavationSurfaces, dUnit)
                            If Not String.IsNullOrEmpty(IFCExcavationSurfaces) Then
                                Ilines.Add(IFCExcavationSurfaces)
                            End If
                        End If
                    End If

                End If

            End If


            ' Export Support Elements (Corners, Connectors, Wire Ropes) to IFC
            Dim lstSupportElements As New List(Of Integer)
            If ExportSupportElementsStatus Then
                Dim IFCSupportElements As String = ExportSupportElementGroups(P3, LastID, IFCGEOBODY, IFCStoreLocationMatrix, lstSupportElements)
                If Not String.IsNullOrEmpty(IFCSupportElements) Then
                    Ilines.Add(IFCSupportElements)
                End If
            End If
            ' all elements inherit the material that was created from imported data and are available using the material.MaterialName

            ' Create material associations for walls
            If lstWalls.Count > 0 Then
                ' Create material associations for walls - each wall gets its specific material
                Ilines.Add(CreateMaterialAssociations_Walls(lstWalls, LastID))
            End If
            If lstWalls.Count > 0 Then
                ' Create material associations for wall sections with individual thicknesses
                ' Each wall section gets its specific material with correct thickness from WallLayers
                Ilines.Add(CreateWallSectionMaterialAssociations(P3, LastID))
            End If


            ' Create material associations for struts
            If lstStruts3D.Count > 0 Then
                ' Create material associations for individual struts using tapered profile information
                Ilines.Add(CreateStrutMaterialAssociations(P3, LastID))
            End If

            ' Create material associations for waler segments
            If lstWaleSegments.Count > 0 Then
                ' Create material associations for individual waler segments using tapered profile information
                Ilines.Add(CreateWaleSegmentMaterialAssociations(P3, LastID))
            End If

            ' Create material associations for anchors
            If lstAnchors3D.Count > 0 Then
                ' Create material associations for individual anchors with diameter-based profiles
                Ilines.Add(CreateAnchorMaterialAssociations(P3, LastID))
            End If


            ' Create material associations for Slabs3D
            If lstSlabs3D.Count > 0 Then
                ' Create material associations for individual Slabs3D using specific materials from Slabs3D objects
                Ilines.Add(CreateSlabs3DMaterialAssociations(P3, LastID))
            End If

            ' Create material associations for lagging
            If LaggingAssignments IsNot Nothing AndAlso LaggingAssignments.Count > 0 Then
                ' Create material associations for lagging elements (concrete/shotcrete material)
                Ilines.Add(CreateLaggingMaterialAssociations(P3, LastID))
            End If

            If lstSupportElements.Count > 0 Then
                ' Create material associations for support elements using their material data
                Ilines.Add(CreateSupportElementMaterialAssociations(P3, LastID))
            End If

            ' Export construction stages to IfcGroup elements for model activation/deactivation
            If P3.MaxNumberOfStages() >= 0 Then
                Dim IFCConstructionStages As String = ExportConstructionStages(P3, LastID)
                If Not String.IsNullOrEmpty(IFCConstructionStages) Then
                    Ilines.Add(IFCConstructionStages)
                End If
            End If


            '-------------------------------------------------------------------------------------------
            ' IFC 4 X3
            ''--------------------------------------------------------------------------------------------
            ' Create proper spatial hierarchy for DeepEX project
            ' Project → Site → Building → Storey → Elements

            ' Project to Site aggregation
            Ilines.Add($"#{LastID}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,$,$,#{IFCPROJECT},(#{IFCSITE}));")
            LastID += 1

            ' Site to Building aggregation
            Ilines.Add($"#{LastID}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,$,$,#{IFCSITE},(#{IFCBuilding}));")
            LastID += 1

            ' Building to Storey aggregation
            Ilines.Add($"#{LastID}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,$,$,#{IFCBuilding},(#{IFCStorey}));")
            LastID += 1

            ' Create spatial containment - elements should be contained under the storey for their material/structural layers
            Dim allElementIds As New List(Of Integer)

            ' Add all created structural elements to spatial containment under the storey
            ' This is the standard BIM practice for structural elements and their material layers

            ' Add all created structural elements
            allElementIds.AddRange(lstWalls)          ' Walls
            allElementIds.AddRange(lstStruts3D)       ' Struts
            allElementIds.AddRange(lstWaleSegments)   ' Wale segments
            allElementIds.AddRange(lstAnchors3D)      ' Anchors
            allElementIds.AddRange(lstSlabs3D)        ' Floor slabs
            allElementIds.AddRange(lstExcavationSurfaces) ' Excavation surfaces
            ' The ground element is added only when its ID was actually assigned, never the 0
            ' placeholder.
            If bIFCID > 0 Then
                allElementIds.Add(bIFCID)                 ' Natural ground surface (still in the list for containment)
            End If

            ' Add waler beams from aggregation (they were created separately)
            allElementIds.AddRange(GetAllWalerBeamIdsForSpatialContainment())

            ' Add wall section components that were exported separately
            allElementIds.AddRange(GetAllWallSectionComponentIdsForSpatialContainment())

            ' Add stiffener plates that were exported as continuation elements
            allElementIds.AddRange(GetAllStiffenerPlateIdsForSpatialContainment())

            ' Add support elements (corners, connectors, wire ropes)
            allElementIds.AddRange(lstSupportElements)

            ' Skipped when nothing was exported, since the relation would otherwise get an empty
            ' element list "()".
            If allElementIds.Count > 0 Then
                Dim elementIdList As String = String.Join(",", allElementIds.Select(Function(id) $"#{id}"))
                ' Use IFCBUILDINGSTOREY (actual ID) for spatial containment - elements are contained under the storey
                Ilines.Add($"#{LastID}= IFCRELCONTAINEDINSPATIALSTRUCTURE('{GenerateIFCGUID()}',#4,'Spatial Containment','Contains all structural elements including ground surface',({elementIdList}),#{IFCStorey});")
                LastID += 1
            End If

            ' Create voids relationship - excavation cuts into natural ground surface
            ' Only create voids relationship when using the surface rectangle method
            If ExcavationExportType = 0 Then
                ' Surface rectangle method - voids exist for clash detection
                If lstExcavationSurfaces.Count > 0 And GroundElementIdForVoiding > 0 Then
                    For Each voidedSurfaceId In lstExcavationSurfaces
                        Ilines.Add($"#{LastID}= IFCRELVOIDSELEMENT('{GenerateIFCGUID()}',#4,'Excavation Void','Excavation cuts natural ground surface',#{GroundElementIdForVoiding},#{voidedSurfaceId});")
                        LastID += 1
                    Next
                End If
            End If

            ' Each piece is joined with a newline. Pieces built with AppendLine already end in
            ' one, which leaves blank lines between them.
            IFCstring = String.Join(vbNewLine, Ilines)
            Return IFCstring


        End Function

        ''' <summary>
        ''' Exports ifcSI Units for the project
        ''' </summary>
        ''' <param name="MyI">Project Information Instance</param>
        ''' <param name="entityId">Next free IFC entity ID, advanced past the exported units</param>
        ''' <returns>The IFC lines of the units and their unit assignment</returns>
        Public Shared Function ExportUnits(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef entityId As Integer) As String
            ' Always emits SI units no matter which unit system is set. It consumes exactly six
            ' IDs: five units plus the assignment. Example: entityId 5 comes back as 11, with the
            ' assignment at #10.
            Dim IFCstring As New Text.StringBuilder
            Dim Ilines As New List(Of String)
            Dim unitIds As New List(Of Integer) ' Store the actual IDs of IFCSIUNIT entities

            ' Create base SI units that can be used for any unit system
            ' Export SI units in order and get their actual IDs
            Ilines.Add($"#{entityId}= IFCSIUNIT(*,.LENGTHUNIT.,$,.METRE.);")
            unitIds.Add(entityId)
            entityId += 1

            Ilines.Add($"#{entityId}= IFCSIUNIT(*,.FORCEUNIT.,$,.NEWTON.);")
            unitIds.Add(entityId)
            entityId += 1

            Ilines.Add($"#{entityId}= IFCSIUNIT(*,.PRESSUREUNIT.,$,.PASCAL.);")
            unitIds.Add(entityId)
            entityId += 1

            Ilines.Add($"#{entityId}= IFCSIUNIT(*,.AREAUNIT.,$,.SQUARE_METRE.);")
            unitIds.Add(entityId)
            entityId += 1

            Ilines.Add($"#{entityId}= IFCSIUNIT(*,.MASSUNIT.,.KILO.,.GRAM.);")
            unitIds.Add(entityId)
            entityId += 1

            ' Export unit assignment to define the model's unit system
            Ilines.Add($"#{entityId}= IFCUNITASSIGNMENT(({String.Join(",", unitIds.Select(Function(id) $"#{id}"))}));")
            entityId += 1

            For Each line In Ilines
                IFCstring.AppendLine(line)
            Next
            Return IFCstring.ToString

        End Function

    End Class

End Module
End Namespace
