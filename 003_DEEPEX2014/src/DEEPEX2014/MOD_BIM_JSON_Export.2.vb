Imports System.Text
Imports System.Math
Imports System.Globalization
Imports ClipperLib
Imports System.Text.Json
Imports NetTopologySuite.Mathematics
Imports DeepEx2014
Imports Newtonsoft.Json
Imports System.Windows.Forms
Imports Elegant.Ui
Imports DevExpress.DXperience
Imports DevExpress.Charts.Native
Imports DevExpress.Snap
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraSpreadsheet.Utils
Imports DevExpress.XtraPrinting
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices.JavaScript.JSType
Imports GeometryLib
Imports Clipper2Lib
Imports System.Net.WebRequestMethods
Imports DevExpress.Pdf.Native
Imports DevExpress.Utils.Win
Imports DevExpress.XtraPrinting.Native
Imports g3

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export


    Partial Public Class ExportDeepEX3DtoJSONBIM
        ' Module-level variable to track material IDs for association


        ''' <summary>
        ''' Exports display unit preferences as a custom property set
        ''' </summary>
        ''' <param name="unitSystem">0 = Metric, 1 = Imperial</param>
        ''' <param name="entityId">Current entity ID counter</param>
        ''' <returns>IFC syntax for display units property set</returns>
        Public Shared Function ExportDisplayUnits(ByVal unitSystem As Integer, ByRef entityId As Integer) As String
            ' Any value other than 1 returns an empty string and leaves entityId unchanged.
            If unitSystem <> 1 Then
                Return String.Empty ' Only export for imperial
            End If

            ' Entities get consecutive ids, and entityId is left one past the last id used here.
            Dim result As New StringBuilder()

            ' Create property values for display units with proper line breaks
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('DisplayUnitSystem',$,IFCLABEL('Imperial'),$);")
            entityId += 1
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('LengthDisplayUnit',$,IFCLABEL('feet'),$);")
            entityId += 1
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ForceDisplayUnit',$,IFCLABEL('kips'),$);")
            entityId += 1
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PressureDisplayUnit',$,IFCLABEL('psf'),$);")
            entityId += 1
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('AreaDisplayUnit',$,IFCLABEL('square feet'),$);")
            entityId += 1

            ' Create a property set to contain these properties
            Dim propertyIds = String.Join(",", Enumerable.Range(entityId - 5, 5).Select(Function(id) $"#{id}"))
            ' The five properties written just above hold the ids entityId-5 to entityId-1.
            ' Starting at 100, they are #100..#104, the set is #105 and entityId returns as 106.
            ' Adding or removing a property means changing both counts of 5.
            result.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Display_Units','Display unit preferences for this project',({propertyIds}));")
            entityId += 1

            Return result.ToString()
        End Function


        ''' <summary>
        ''' Exports unit definitions for the project
        ''' </summary>
        ''' <param name="MyI">Project information output</param>
        ''' <param name="entityId">Current entity ID counter</param>
        ''' <returns>IFC syntax for unit definitions</returns>
        Public Shared Function ExportUnits_OLD(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef entityId As Integer) As String
            Dim result As New StringBuilder()

            Dim unitDefs As New List(Of String)
            Dim unitIds As New List(Of Integer)

            ' Export SI units for all projects
            unitDefs.Add($"#{entityId}= IFCSIUNIT(*,.LENGTHUNIT.,.METRE.);")
            unitIds.Add(entityId)
            entityId += 1

            unitDefs.Add($"#{entityId}= IFCSIUNIT(*,.FORCEUNIT.,.NEWTON.);")
            unitIds.Add(entityId)
            entityId += 1

            unitDefs.Add($"#{entityId}= IFCSIUNIT(*,.PRESSUREUNIT.,.PASCAL.);")
            unitIds.Add(entityId)
            entityId += 1

            unitDefs.Add($"#{entityId}= IFCSIUNIT(*,.AREAUNIT.,.SQUARE_METRE.);")
            unitIds.Add(entityId)
            entityId += 1

            unitDefs.Add($"#{entityId}= IFCSIUNIT(*,.MASSUNIT.,.KILOGRAM.);")
            unitIds.Add(entityId)
            entityId += 1

            Dim unitIdRefs As String = String.Join(",", unitIds.Select(Function(id) $"#{id}"))
            ' The assignment lists the five unit ids collected above and takes the next id.
            ' Starting at 10, the units are #10..#14, the assignment is #15 and entityId returns
            ' as 16.
            unitDefs.Add($"#{entityId}= IFCUNITASSIGNMENT(({unitIdRefs}));")
            entityId += 1


            ' Now we have all unit definitions
            For Each unitDef In unitDefs
                result.AppendLine(unitDef)
            Next

            ExportUnits_OLD = result.ToString()

        End Function
        Public Shared Function ExportSiteMapRef(ByRef m As MOD_MapReferences.MapReference, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef entityId As Integer) As String
            Dim result As New StringBuilder()

            ' Check if we have valid reference coordinates
            Dim hasValidCoords As Boolean = m.HasRefCoord AndAlso
                                       m.RefLatitude <> 0 AndAlso
                                       m.RefLongitude <> 0

            ' Check if we have a valid EPSG code
            Dim hasValidEPSG As Boolean = Not String.IsNullOrEmpty(m.EPSGCODE)

            ' A latitude or longitude of exactly 0 counts as missing, so such a site gets no CRS
            ' entities and writes $ for both coordinates.
            If hasValidCoords Then
                ' Map Conversion - only when we have coordinates
                If hasValidEPSG Then
                    ' The projected CRS and map conversion need both the coordinates and an EPSG
                    ' code.
                    result.AppendLine($"#{entityId}= IFCPROJECTEDCRS('{m.EPSGCODE}','EPSG:{m.EPSGCODE}','','EPSG','','');")
                    Dim EPSGCRS As Integer = entityId
                    entityId += 1
                    ' RefTheta is stored in degrees but the map conversion takes radians, so 90
                    ' becomes about 1.5708. The scale factors are fixed at 1.0.
                    result.AppendLine($"#{entityId}= IFCMAPCONVERSION(#{EPSGCRS + 1},#{EPSGCRS},{m.RefX},{m.RefY},{m.RefZm},{m.RefTheta * PI / 180},1.0,1.0,1.0);")
                    entityId += 1
                End If

                ' For geographic reference, assign WGS84 CRS which also act as indicator for Geographic Reference defined with IfcSite lat/long
                result.AppendLine($"#{entityId}= IFCGEOGRAPHICCRS('WGS84','WGS 84','WGS 84 Geographic Coordinate System','EPSG','4326','EPSG');")
                ' The WGS84 CRS is written whenever coordinates are present, even without an EPSG
                ' code.
                entityId += 1
            End If


            ' Create a basic site footprint representation
            ' Cartesian Point at origin
            result.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.,0.,0.));")
            Dim originPntId = entityId
            entityId += 1

            ' Directions for the axes
            result.AppendLine($"#{entityId}= IFCDIRECTION((0.,0.,1.));")
            Dim zDirId = entityId
            entityId += 1

            result.AppendLine($"#{entityId}= IFCDIRECTION((1.,0.,0.));")
            Dim xDirId = entityId
            entityId += 1

            ' Axis2Placement3D for site origin
            result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{originPntId},#{zDirId},#{xDirId});")
            Dim siteAxisId = entityId
            entityId += 1

            ' Local Placement
            result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT($,#{siteAxisId});")
            ' With no parent placement ($), the site placement is relative to the world coordinate
            ' system.
            Dim sitePlacementId = entityId
            entityId += 1

            ' Create a simple representation based on the first perimeter if available
            Dim siteRepId As Integer = 0
            ' Only the first perimeter forms the footprint. With no perimeter, or no resolvable
            ' points, the site gets $ instead of a shape.
            If (P3.Perimeters3D.Count > 0) AndAlso P3.Perimeters3D(0).PTS.Count > 0 Then
                ' Create a footprint from the first perimeter
                Dim perimeter = P3.Perimeters3D(0)

                ' Create points for the perimeter with coordinate shift applied
                Dim perimeterPointIds As New List(Of String)
                For Each pnt In perimeter.PTS
                    ' Points whose node cannot be resolved are skipped, so the polyline can have
                    ' fewer vertices than the perimeter.
                    Dim node = pnt.ReturnNode3D(P3.NODES, P3.NODES_VAR)
                    If node IsNot Nothing Then
                        ' Coordinates are written relative to the map reference point and then
                        ' rotated about it counterclockwise by RefTheta degrees. With theta 90, an
                        ' offset of (1,0) becomes (0,1).
                        Dim adjustedX As Double = node.X - m.RefX
                        Dim adjustedY As Double = node.Y - m.RefY
                        Dim adjustedZ As Double = node.Z - m.RefZm

                        ' Apply rotation if present
                        If m.RefTheta <> 0 Then
                            Dim thetaRad As Double = m.RefTheta * Math.PI / 180.0
                            Dim cosTheta As Double = Math.Cos(thetaRad)
                            Dim sinTheta As Double = Math.Sin(thetaRad)
                            Dim rotatedX As Double = adjustedX * cosTheta - adjustedY * sinTheta
                            Dim rotatedY As Double = adjustedX * sinTheta + adjustedY * cosTheta
                            adjustedX = rotatedX
                            adjustedY = rotatedY
                        End If

                        result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({adjustedX.ToString(CultureInfo.InvariantCulture)},{adjustedY.ToString(CultureInfo.InvariantCulture)},{adjustedZ.ToString(CultureInfo.InvariantCulture)}));")
                        perimeterPointIds.Add($"#{entityId}")
                        entityId += 1
                    End If
                Next

                'Close the polyline if not closed
                If Not perimeter.IsOpen Then
                    ' Every point above got a fresh id, so the first and last ids always differ
                    ' here. A closed perimeter with three or more resolved points therefore always
                    ' gets its first point repeated at the end, and open perimeters are left as
                    ' they are.
                    If perimeterPointIds.Count > 2 Then
                        If perimeterPointIds(0) <> perimeterPointIds(perimeterPointIds.Count - 1) Then
                            perimeterPointIds.Add(perimeterPointIds(0))
                        End If
                    End If
                End If


                ' Create polyline
                If perimeterPointIds.Count > 0 Then
                    Dim perimeterPointRefs As String = String.Join(",", perimeterPointIds)
                    result.AppendLine($"#{entityId}= IFCPOLYLINE(({perimeterPointRefs}));")
                    Dim polyLineId = entityId
                    entityId += 1

                    ' Create geometric curve set
                    result.AppendLine($"#{entityId}= IFCGEOMETRICCURVESET((#{polyLineId}));")
                    Dim curveSetId = entityId
                    entityId += 1

                    ' Create shape representation for site footprint
                    result.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION($,'FootPrint','GeometricCurveSet',(#{curveSetId}));")
                    siteRepId = entityId
                    entityId += 1
                End If
            End If

            ' Create a product definition shape for the site
            Dim sitePdsId As Integer = 0
            ' A site without a footprint gets no product shape and writes $ in its place.
            If siteRepId > 0 Then
                result.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{siteRepId}));")
                sitePdsId = entityId
                entityId += 1
            End If

            ' Reference to product definition shape
            Dim sitePdsRef As String = If(sitePdsId > 0, $"#{sitePdsId}", "$")


            ' Create the Address - use actual address from map reference if available
            Dim siteAddress As String = If(String.IsNullOrEmpty(m.Address), "DeepEX Site", m.Address)
            ' Trimming spaces and commas from both ends turns an all-empty template into an empty
            ' string, so no postal address is written and the site refers to $. With only Street
            ' empty, the text starts at the city.
            Dim fullAddress As String = $"{m.Street}, {m.City}, {m.State} {m.zipCode}, {m.Country}".Trim(" ,".ToCharArray())
            Dim siteAddrID As String = "$"
            If Not String.IsNullOrEmpty(fullAddress) AndAlso fullAddress <> "," Then
                result.AppendLine($"#{entityId}= IFCPOSTALADDRESS(.SITE.,'{m.Street?.Replace("'", "''")}','{m.zipCode?.Replace("'", "''")}','{m.City?.Replace("'", "''")}','{m.State?.Replace("'", "''")}','{m.Country?.Replace("'", "''")}');")
                siteAddrID = $"#{entityId}"
                entityId += 1
            End If

            'Define Ref latitute and longitude if exist else $
            Dim refLat As String = If(hasValidCoords, m.RefLatitude.ToString(), "$")
            Dim refLon As String = If(hasValidCoords, m.RefLongitude.ToString(), "$")
            ' An elevation of exactly 0 is written as $, the same as a missing one.
            Dim refGnd As String = If(m.RefZm <> 0, m.RefZm.ToString(), "$")

            ' IFCSITE - following the example format
            ' Site with reference point coordinates for global positioning
            result.AppendLine($"#{entityId}= IFCSITE('{GenerateIFCGUID()}',#{entityId + 1},'{siteAddress.Replace("'", "''")}','DeepEX Project Site',$,#{sitePlacementId},{sitePdsRef},$,.ELEMENT.,({refLat},{refLon}),{refGnd},$,{siteAddrID});")
            entityId += 1

            ' Owner History for site (needed by many IFC objects)
            result.AppendLine($"#{entityId}= IFCOWNERHISTORY(#{entityId + 1},#{entityId + 4},$,.ADDED.,$,$,$,{DateTimeOffset.Now.ToUnixTimeSeconds()});")
            entityId += 1

            ' Add organization and person references
            result.AppendLine($"#{entityId}= IFCPERSONANDORGANIZATION(#{entityId + 1},#{entityId + 2},$);")
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPERSON($,'DeepEX','User',$,$,$,$,$);")
            entityId += 1

            result.AppendLine($"#{entityId}= IFCORGANIZATION($,'Example Engineering Inc',$,$,$);")
            entityId += 1

            result.AppendLine($"#{entityId}= IFCAPPLICATION(#{entityId - 1},'{Application.ProductVersion}','DeepEX','DeepEX');")
            entityId += 1

            Return result.ToString()
        End Function


        ''' <summary>
        ''' Key method to store material properties as custom JSON
        ''' </summary>
        ''' <param name="P3">DeepEX 3D Project</param>
        ''' <param name="entityId">Current entity ID counter</param>
        ''' <returns>IFC syntax for materials defined as custom properties</returns>
        Public Shared Function ExportMaterials(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef entityId As Integer) As String
            Dim result As New StringBuilder()

            ' Clear any previous material IDs
            ConcreteMaterialIDS.Clear()
            SteelMaterialIDS.Clear()
            TimberMaterialIDS.Clear()
            RebarMaterialIDS.Clear()

            ' Store the unit system for conversion
            Dim unitSystem As Integer = P3.GeneralInfo.UnitSystem

            ' Export concrete materials with standard IFC material properties
            If P3.Concrete IsNot Nothing Then
                ' Each ID list follows its array order, so ConcreteMaterialIDS(i) is the material
                ' entity of P3.Concrete(i).
                For i As Integer = 0 To P3.Concrete.Length - 1
                    ' Track each material's ID for association later
                    Dim materialId As Integer = 0
                    result.Append(ExportSingleMaterial(P3.Concrete(i), "Concrete", unitSystem, entityId, materialId))
                    ConcreteMaterialIDS.Add(materialId)
                Next
            End If

            ' Export steel materials with standard IFC material properties
            If P3.Steel IsNot Nothing Then
                For i As Integer = 0 To P3.Steel.Length - 1
                    ' Track each material's ID for association later
                    Dim materialId As Integer = 0
                    result.Append(ExportSingleMaterial(P3.Steel(i), "Steel", unitSystem, entityId, materialId))
                    SteelMaterialIDS.Add(materialId)
                Next
            End If

            ' Export Rebar materials with standard IFC material properties
            If P3.RebarSteel IsNot Nothing Then
                For i As Integer = 0 To P3.RebarSteel.Length - 1
                    ' Track each material's ID for association later
                    Dim materialId As Integer = 0
                    result.Append(ExportSingleMaterial(P3.RebarSteel(i), "RebarSteel", unitSystem, entityId, materialId))
                    RebarMaterialIDS.Add(materialId)
                Next
            End If

            ' Export timber materials with standard IFC material properties
            If P3.Timber IsNot Nothing Then
                For i As Integer = 0 To P3.Timber.Length - 1
                    ' Track each material's ID for association later
                    Dim materialId As Integer = 0
                    result.Append(ExportSingleMaterial(P3.Timber(i), "Timber", unitSystem, entityId, materialId))
                    TimberMaterialIDS.Add(materialId)
                Next
            End If

            ' Export user-defined structural materials with standard IFC material properties
            If P3.UserMat IsNot Nothing Then
                For i As Integer = 0 To P3.UserMat.Length - 1
                    ' User-defined materials get no ID list, but ExportSingleMaterial still
                    ' records them for association.
                    result.Append(ExportSingleMaterial(P3.UserMat(i), "UserDefined", unitSystem, entityId))
                Next
            End If

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Exports a single material as a custom property set
        ''' </summary>
        ''' <param name="material">The structural material to export</param>
        ''' <param name="materialCategory">Category of the material (concrete, steel, timber, etc.)</param>
        ''' <param name="unitSystem">Project unit system (0=metric, 1=imperial)</param>
        ''' <param name="entityId">Current entity ID counter</param>
        ''' <param name="MyMaterialID">Receives the entity ID of the created material</param>
        ''' <returns>IFC syntax for the material properties</returns>
        Private Shared Function ExportSingleMaterial(ByVal material As MOD_Materials.StructuralMaterial, ByVal materialCategory As String, ByVal unitSystem As Integer, ByRef entityId As Integer, Optional ByRef MyMaterialID As Integer = -1) As String
            Dim result As New StringBuilder()

            ' Convert density to kg/m3 for standard unit compatibility

            Dim density As Double = material.g
            ' In imperial projects g is multiplied by 1000, so 0.15 becomes 150. Metric values are
            ' used as given.
            If unitSystem = 1 Then
                density = material.g * 1000 'convert to kg/m3
            End If

            ' Create Standard Material entity
            ' Format: IFCMATERIAL(name, description, category)
            result.AppendLine($"#{entityId}= IFCMATERIAL('{material.Name?.Replace("'", "''")}','{materialCategory}','');")

            'Add to associations
            Dim materialId As Integer = entityId
            ' When the caller omits MyMaterialID, this assignment has no effect outside the call.
            ' The material entity always takes the first id of this call.
            MyMaterialID = materialId

            entityId += 1

            ' Create mechanical properties as single-value property set
            Dim propValues As New List(Of Integer)

            'If Fc >0
            If material.Fc > 0 Then
                ' A property is written only when its value is positive, so the number of
                ' properties varies. Their ids are collected in propValues rather than assumed
                ' consecutive from a fixed start.
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('CompressiveStrength',$,IFCREAL({material.Fc}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'if Fb >0
            If material.Fb > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BendingStrength',$,IFCREAL({material.Fb}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If Fv >0
            If material.Fv > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ShearStrength',$,IFCREAL({material.Fv}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If E >0
            If material.E > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('YoungModulus',$,IFCREAL({material.E}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If EG >0 -> Shear Modulus or 40% of Young Modulus if not defined
            Dim _EG As Double = If(material.EG > 0, material.EG, material.E * 0.4)
            If _EG > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ShearModulus',$,IFCREAL({_EG}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If v >0
            If material.v > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PoissonRatio',$,IFCREAL({material.v}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            ' Add density (default by category if not defined)
            Dim _dens As Double = If(density > 0, density, GetDefaultDensity(materialCategory))
            ' Density is always written. When g gives zero or less, the category default is used
            ' as it stands.
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('Density',$,IFCREAL({_dens}),$);")
            propValues.Add(entityId)
            entityId += 1

            'If kTemp >0
            If material.kTemp > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ThermalExpansion',$,IFCREAL({material.kTemp}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If Ft >0
            If material.Ft IsNot Nothing AndAlso material.Ft.Length > 0 AndAlso material.Ft(0) > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TensileStrength',$,IFCREAL({material.Ft(0)}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If Fut >0
            If material.Fut IsNot Nothing AndAlso material.Fut.Length > 0 AndAlso material.Fut(0) > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('UltimateTensileStrength',$,IFCREAL({material.Fut(0)}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If eru >0
            If material.eru > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RuptureStrain',$,IFCREAL({material.eru}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            'If ey >0
            If material.ey > 0 Then
                result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('YieldStrain',$,IFCREAL({material.ey}),$);")
                propValues.Add(entityId)
                entityId += 1
            End If

            ' Add identification properties
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('MaterialType',$,IFCINTEGER({material.Type}),$);")
            propValues.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('MaterialIndex',$,IFCINTEGER({material.Index}),$);")
            propValues.Add(entityId)
            entityId += 1

            ' Create a standard Property Set for material mechanical properties
            ' Format: IFCPROPERTYSET(globalId, ownerHistory, propertySetName, description, hasProperties)
            Dim propertyIds = String.Join(",", propValues.Select(Function(id) $"#{id}"))

            ' Use standard property set name based on material category
            Dim standardPset As String = GetStandardPropertySetName(materialCategory)

            ' The property set comes last so it can list every property id collected above. Its
            ' owner-history slot always points at #4.
            result.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'{standardPset}','DeepEX Material Properties',({propertyIds}));")
            Dim propertySetId As Integer = entityId
            entityId += 1

            ' Store this relationship for later association
            StoreMaterialForAssociation(materialId, propertySetId, material)

            Return result.ToString()
        End Function


        ''' <summary>
        ''' Gets default density based on material category
        ''' </summary>
        ''' <param name="materialCategory">Material category</param>
        ''' <returns>Default density</returns>
        Private Shared Function GetDefaultDensity(ByVal materialCategory As String) As Double
            ' The category is matched ignoring case. "UserDefined" and any other name fall to the
            ' last case.
            Select Case materialCategory.ToLower()
                Case "concrete"
                    Return 150.0
                Case "steel", "rebarsteel"
                    Return 490.0
                Case "timber"
                    Return 50.0
                Case Else
                    Return 100.0      ' default for unknown materials
            End Select
        End Function

        ''' <summary>
        ''' Gets standard property set name based on material category
        ''' </summary>
        ''' <param name="materialCategory">Material category</param>
        ''' <returns>Standard property set name</returns>
        Private Shared Function GetStandardPropertySetName(ByVal materialCategory As String) As String
            ' The category is matched ignoring case. "UserDefined" and any other name get the
            ' common set name.
            Select Case materialCategory.ToLower()
                Case "concrete"
                    Return "Pset_MaterialConcrete"
                Case "steel", "rebarsteel"
                    Return "Pset_MaterialSteel"
                Case "timber"
                    Return "Pset_MaterialWood"
                Case Else
                    Return "Pset_MaterialCommon"
            End Select
        End Function

        ''' <summary>
        ''' Stores material information for later association with elements
        ''' </summary>
        Private Shared Sub StoreMaterialForAssociation(ByVal materialId As Integer, ByVal propertySetId As Integer, ByVal material As MOD_Materials.StructuralMaterial)
            ' Store this relationship for later association
            MaterialAssociations.Add(New MaterialAssociationInfo With {
            .MaterialId = materialId,
            .PropertySetId = propertySetId,
            .Material = material
        })
        End Sub


        ''' <summary>
        ''' Creates material associations for elements
        ''' </summary>
        ''' <param name="elementIds">Element IDs in the model</param>
        ''' <param name="elementTypes">Element types corresponding to the element IDs</param>
        ''' <param name="entityId">Current entity ID counter</param>
        ''' <returns>IFC syntax for material associations</returns>
        Public Shared Function CreateMaterialAssociations(ByVal elementIds As List(Of Integer), ByVal elementTypes As List(Of String), ByRef entityId As Integer) As String
            ' Types are paired with IDs by index. Nothing is written, and entityId is left
            ' unchanged, unless materials were exported first and both lists are non-empty and of
            ' equal length.
            Dim result As New StringBuilder()

            ' Only create associations if we have materials and elements
            If MaterialAssociations.Count > 0 AndAlso elementIds.Count > 0 AndAlso elementIds.Count = elementTypes.Count Then
                ' Group elements by type
                Dim wallIds As New List(Of Integer)
                Dim strutIds As New List(Of Integer)

                ' Sort elements by type
                For i = 0 To elementIds.Count - 1
                    ' Matching is by substring and ignores case, and walls are tested first. A
                    ' type containing both WALL and BEAM counts as a wall, and types matching
                    ' neither get no material.
                    If elementTypes(i).ToUpper().Contains("WALL") Then
                        wallIds.Add(elementIds(i))
                    ElseIf elementTypes(i).ToUpper().Contains("BEAM") OrElse elementTypes(i).ToUpper().Contains("STRUT") Then
                        strutIds.Add(elementIds(i))
                    End If
                Next

                ' Create associations for wall to concrete
                Dim concreteMaterial = MaterialAssociations.FirstOrDefault(Function(m) m.Material.Type = 1) ' Concrete
                Dim steelMaterial = MaterialAssociations.FirstOrDefault(Function(m) m.Material.Type = 0)  ' Steel

                ' If no entry has Type 1, the null-conditional yields Nothing, the condition is
                ' not True, and no wall association is written.
                If concreteMaterial?.MaterialId > 0 AndAlso wallIds.Count > 0 Then
                    ' Create relationship for walls
                    Dim wallRefs As String = String.Join(",", wallIds.Select(Function(id) $"#{id}"))
                    ' The same element list goes to both the material relation and the property
                    ' relation, so each association takes two ids.
                    result.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Concrete Material Association','Associates concrete material with walls',({wallRefs}),#{concreteMaterial.MaterialId});")
                    entityId += 1

                    ' Assign properties to relationship
                    result.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Concrete Properties','Defines concrete material properties',({wallRefs}),#{concreteMaterial.PropertySetId});")
                    entityId += 1
                End If

                ' Create associations for struts to steel
                If steelMaterial?.MaterialId > 0 AndAlso strutIds.Count > 0 Then
                    ' Create relationship for struts
                    Dim strutRefs As String = String.Join(",", strutIds.Select(Function(id) $"#{id}"))
                    ' Beams and struts both take the steel material.
                    result.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Steel Material Association','Associates steel material with beams',({strutRefs}),#{steelMaterial.MaterialId});")
                    entityId += 1

                    ' Assign properties to relationship
                    result.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Steel Properties','Defines steel material properties',({strutRefs}),#{steelMaterial.PropertySetId});")
                    entityId += 1
                End If
            End If

            Return result.ToString()
        End Function


    End Class

End Module
End Namespace
