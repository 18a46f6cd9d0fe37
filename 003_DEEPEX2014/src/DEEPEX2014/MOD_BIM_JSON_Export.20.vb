' Builds STEP-format IFC entity lines for the wall sections and ground anchors of a
' `Project3D_Deep` model and returns them as text fragments. Each writer takes a `ByRef` entity
' counter, writes lines numbered from the current value, and advances the counter past every id it
' uses, so the caller's numbering carries on without gaps or clashes. `ExportAnchors3D` walks the
' anchors and calls `ExportSingleAnchor3D` for each one. That method in turn calls the assembly,
' rebar or tendon, grouted-body and property-set writers. It also records anchor material data in
' the shared `AnchorMaterialAssociations` list. The wall-section writer reads
' `WallSectionMaterialAssociations` and `MaterialAssociations`, so those lists must be filled
' before it runs.
Imports System.Text

Imports TVGL
Imports MIConvexHull
Imports KdTree
Imports KdTree.Math
Imports DEEPEX2014.DXFLib
Imports DEEPEX2014.DXFLib.DxfDocument
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports geometrylibnet.GEOMETRY.Plane
Imports geometrylibnet
Imports System.Web.UI.WebControls
Imports DEEPEX2014.MOD_GEOMETRY.ParabolicDetailedGeometry
Imports Newtonsoft.Json
Imports System.Text.Json
Imports Networker.NetworkerPowerShellHelper
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Security.Cryptography
Imports System.Math
Imports ZedGraph
Imports System.Net.Http
Imports System.Text.Json.Serialization
Imports System.Net.Mail
Imports System.Globalization

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' Class-level material associations list (analogous to DrawingReference in 2D)

        ' Wall Section Assembly tracking - analogous to 2D plan view
        ' Dictionary: Key = WallSectionId, Value = List of child component IDs

        ' Wall Section Material Association Tracking - stores material associations for wall section layers

        ' Anchor materials - stores tendon and grout materials for anchors

#Region "Wall Section Material Associations"

        ''' <summary>
        ''' Creates IFCRELASSOCIATESMATERIAL entities for wall sections
        ''' Groups by steel reinforcing grade and creates separate associations for each grade
        ''' </summary>
        Public Shared Function CreateWallSectionMaterialAssociations(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String

            ' Groups the wall sections by material kind and grade index. It writes one
            ' IFCRELASSOCIATESMATERIAL per grade, in the order steel, then concrete, then timber.
            ' Each relation lists every wall section of that grade and points at the material id
            ' found in `MaterialAssociations` for the same index.
            Dim content As New StringBuilder()

            ' Exit if no wall section materials
            If WallSectionMaterialAssociations.Count = 0 Then
                ' With no wall section records there is nothing to relate, so an empty fragment is
                ' returned and `entityId` is left unchanged.
                Return ""
            End If

            ' Collect the steel material indices used by wall sections
            Dim steelMaterialIndices As New HashSet(Of Integer)()
            For Each wsMat In WallSectionMaterialAssociations
                ' Negative indices are left out, so sections without a steel grade produce no
                ' relation. The HashSet keeps one entry per grade, however many sections share it.
                If wsMat.WallSectionType = WallSectionMaterialType.Steel AndAlso wsMat.SteelMatIndex >= 0 Then
                    steelMaterialIndices.Add(wsMat.SteelMatIndex)
                End If
            Next

            ' Create associations for steel materials
            For Each steelMatIdx In steelMaterialIndices
                ' Rescans the full list for each grade. Sections 12 and 15 both on steel index 0
                ' give a group whose references render as "#12,#15".
                Dim wallSectionGroup As New List(Of WallSectionMaterialInfo)
                For Each wsMat In WallSectionMaterialAssociations
                    If wsMat.WallSectionType = WallSectionMaterialType.Steel AndAlso wsMat.SteelMatIndex = steelMatIdx Then
                        wallSectionGroup.Add(wsMat)
                    End If
                Next

                ' Find the material association info for this steel grade
                Dim materialAssoc As Object = MaterialAssociations.FirstOrDefault(Function(m) m.SteelMatIndex = steelMatIdx)
                ' The line is written only when the matching material entry has a positive
                ' `MaterialId`. Otherwise the grade is skipped and no id is consumed.
                If materialAssoc?.MaterialId > 0 AndAlso wallSectionGroup.Count > 0 Then
                    ' Build list of wall section references
                    Dim wallSectionRefs = String.Join(",", wallSectionGroup.Select(Function(ws) String.Format("#{0}", ws.WallSectionId)))

                    ' Get grade name for description
                    Dim gradeName As String = If(P3.Steel IsNot Nothing AndAlso steelMatIdx < P3.Steel.Length, P3.Steel(steelMatIdx).Name, "Steel")

                    ' Single quotes in the name are doubled, because STEP strings are quoted with
                    ' apostrophes. Entity #4 fills the owner-history slot of this IFC root entity.
                    content.AppendLine(String.Format("#{0}= IFCRELASSOCIATESMATERIAL('{1}',#4,'Wall Section Steel Material Association','{2} steel for wall sections',({3}),#{4});",
                                                     entityId, GenerateIFCGUID(), gradeName?.Replace("'", "''"), wallSectionRefs, materialAssoc.MaterialId))
                    ' One id is used per written relation. The updated counter goes back to the
                    ' caller through the `ByRef` argument.
                    entityId += 1
                End If
            Next

            ' Group and create associations for CONCRETE materials
            Dim concreteMaterialIndices As New HashSet(Of Integer)()
            For Each wsMat In WallSectionMaterialAssociations
                ' The concrete pass repeats the steel logic, keyed on `ConcreteMatIndex` and
                ' matched against `MaterialAssociations` by that same index.
                If wsMat.WallSectionType = WallSectionMaterialType.Concrete AndAlso wsMat.ConcreteMatIndex >= 0 Then
                    concreteMaterialIndices.Add(wsMat.ConcreteMatIndex)
                End If
            Next

            For Each concreteMatIdx In concreteMaterialIndices
                Dim wallSectionGroup As New List(Of WallSectionMaterialInfo)
                For Each wsMat In WallSectionMaterialAssociations
                    If wsMat.WallSectionType = WallSectionMaterialType.Concrete AndAlso wsMat.ConcreteMatIndex = concreteMatIdx Then
                        wallSectionGroup.Add(wsMat)
                    End If
                Next

                Dim materialAssoc As Object = MaterialAssociations.FirstOrDefault(Function(m) m.ConcreteMatIndex = concreteMatIdx)
                If materialAssoc?.MaterialId > 0 AndAlso wallSectionGroup.Count > 0 Then
                    Dim wallSectionRefs = String.Join(",", wallSectionGroup.Select(Function(ws) String.Format("#{0}", ws.WallSectionId)))
                    ' When the concrete array is missing or too short, the description uses the
                    ' generic word "Concrete".
                    Dim gradeName As String = If(P3.Concrete IsNot Nothing AndAlso concreteMatIdx < P3.Concrete.Length, P3.Concrete(concreteMatIdx).Name, "Concrete")

                    content.AppendLine(String.Format("#{0}= IFCRELASSOCIATESMATERIAL('{1}',#4,'Wall Section Concrete Material Association','{2} concrete for wall sections',({3}),#{4});",
                                                     entityId, GenerateIFCGUID(), gradeName?.Replace("'", "''"), wallSectionRefs, materialAssoc.MaterialId))
                    entityId += 1
                End If
            Next

            ' Group and create associations for TIMBER materials
            Dim timberMaterialIndices As New HashSet(Of Integer)()
            For Each wsMat In WallSectionMaterialAssociations
                ' The timber pass repeats the same grouping on `TimberMatIndex`.
                If wsMat.WallSectionType = WallSectionMaterialType.Timber AndAlso wsMat.TimberMatIndex >= 0 Then
                    timberMaterialIndices.Add(wsMat.TimberMatIndex)
                End If
            Next

            For Each timberMatIdx In timberMaterialIndices
                Dim wallSectionGroup As New List(Of WallSectionMaterialInfo)
                For Each wsMat In WallSectionMaterialAssociations
                    If wsMat.WallSectionType = WallSectionMaterialType.Timber AndAlso wsMat.TimberMatIndex = timberMatIdx Then
                        wallSectionGroup.Add(wsMat)
                    End If
                Next

                Dim materialAssoc As Object = MaterialAssociations.FirstOrDefault(Function(m) m.TimberMatIndex = timberMatIdx)
                If materialAssoc?.MaterialId > 0 AndAlso wallSectionGroup.Count > 0 Then
                    Dim wallSectionRefs = String.Join(",", wallSectionGroup.Select(Function(ws) String.Format("#{0}", ws.WallSectionId)))
                    ' When the timber array is missing or too short, the name falls back to
                    ' "Timber".
                    Dim gradeName As String = If(P3.Timber IsNot Nothing AndAlso timberMatIdx < P3.Timber.Length, P3.Timber(timberMatIdx).Name, "Timber")

                    content.AppendLine(String.Format("#{0}= IFCRELASSOCIATESMATERIAL('{1}',#4,'Wall Section Timber Material Association','{2} timber for wall sections',({3}),#{4});",
                                                     entityId, GenerateIFCGUID(), gradeName?.Replace("'", "''"), wallSectionRefs, materialAssoc.MaterialId))
                    entityId += 1
                End If
            Next

            ' The fragment may hold anywhere from zero lines up to one line per distinct grade
            ' across the three kinds.
            Return content.ToString()
        End Function

#End Region

#Region "Wall Section Assembly Helper Methods"

        ''' <summary>
        ''' Gets all component IDs that should be spatially contained in storey
        ''' This includes individual layers and wall sections (not assemblies)
        ''' </summary>
        Public Shared Function GetAllWallSectionComponentIdsForSpatialContainment() As List(Of Integer)
            ' Flattens the `WallSectionAssemblies` dictionary. Each wall section id comes first,
            ' followed by its layer ids. Ids that appear in more than one entry are not removed.
            Dim componentIds As New List(Of Integer)()

            ' Include ALL IfcBuildingElementPart (wall sections)
            For Each kvp In WallSectionAssemblies
                componentIds.Add(kvp.Key) ' Wall section ID
                ' The layer ids are added after their parent, so the list reads section, layers,
                ' next section, and so on.
                componentIds.AddRange(kvp.Value) ' Layer IDs
            Next

            Return componentIds
        End Function

#End Region

#Region "Export Anchors"
        ''' <summary>
        ''' Exports anchors as IfcAnchor entities
        ''' Anchors represent tiebacks that bridge from the eave/wall to the grouted anchor body
        ''' </summary>
        Public Shared Function ExportAnchors3D(ByRef P3 As Project3D_Deep, ByRef EntityID As Integer,
                                               ByRef contextId As Integer, ByRef storeyPlacementId As Integer,
                                               ByRef anchorIds As List(Of Integer),
                                               convDX As Double, convL As Double) As String
            ' Runs every anchor in `P3.Anchors3D` through `ExportSingleAnchor3D` and joins their
            ' fragments. It collects the ids of the top-level anchor elements in `anchorIds`.
            Dim content As New StringBuilder()

            ' Clear lists for this export session
            anchorIds.Clear()
            ' Both lists are reset at the start of each export. Anything that reads
            ' `AnchorMaterialAssociations` must therefore run after this call, or it will see
            ' stale or empty data.
            AnchorMaterialAssociations.Clear()

            If P3.Anchors3D Is Nothing OrElse P3.Anchors3D.Count = 0 Then
                ' The lists are cleared before this early return, so an export with no anchors
                ' still leaves them empty.
                Return ""
            End If

            For Each anchor As Anchor3D In P3.Anchors3D
                Try
                    ' An anchor whose `TB_Index` does not point into `P3.Tiebacks` is skipped
                    ' without writing anything.
                    If anchor.TB_Index >= 0 AndAlso anchor.TB_Index < P3.Tiebacks.Count Then

                        ' Export single anchor
                        Dim anchorId As Integer = 0
                        ' The entity counter is shared by reference, so each anchor's entities
                        ' follow directly after the previous anchor's.
                        Dim anchorContent As String = ExportSingleAnchor3D(anchor, P3, EntityID, contextId,
                                                                          storeyPlacementId, anchorId,
                                                                          convDX,
                                                                          convL)

                        If Not String.IsNullOrEmpty(anchorContent) Then
                            content.AppendLine(anchorContent)

                            ' For combined anchors the id collected here is the assembly id,
                            ' because `ExportSingleAnchor3D` substitutes it.
                            If anchorId > 0 Then
                                anchorIds.Add(anchorId)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' A failing anchor is logged to the console and the loop moves on. Ids it used
                    ' before the failure stay consumed, and its partial text is dropped.
                    Console.WriteLine(String.Format("Error exporting anchor {0}: {1}", anchor.Name, ex.Message))
                End Try
            Next

            Return content.ToString()
        End Function

        ''' <summary>
        ''' Exports a single anchor
        ''' Exports as IfcMember with PredefinedType BRACE or as Tendon/Link based on anchor type
        ''' </summary>
        Private Shared Function ExportSingleAnchor3D(ByVal anchor As Anchor3D, ByVal P3 As Project3D_Deep,
                                                     ByRef entityId As Integer, ByVal contextId As Integer, ByVal storeyPlacementId As Integer,
                                                     ByRef anchorId As Integer,
                                                    convDX As Double,
                                                    convL As Double) As String

            ' Writes one anchor. When the end tag is empty and the end-node lookup returns exactly
            ' two nodes, it writes an assembly that aggregates the bar or tendon and a grouted
            ' body. In every other case it writes a single bar or tendon placed under the storey.
            Dim content As New StringBuilder()
            Dim tb As Tieback = P3.Tiebacks(anchor.TB_Index)

            ' Get anchor geometry (start and end nodes)
            Dim startEndNodes As List(Of NODE) = anchor.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)
            Dim endNodeDistance As Double

            ' Without both a start node and an end node there is no axis to draw, so nothing is
            ' written and `anchorId` stays 0.
            If startEndNodes Is Nothing OrElse startEndNodes.Count < 2 Then
                Return ""
            End If

            ' Get coordinates
            Dim startX, startY, startZ As Double
            Dim endX, endY, endZ As Double
            ' Node coordinates are multiplied by `convL`. With `convL` = 0.3048, a node at X = 10
            ' is written at 3.048.
            startX = startEndNodes(0).X * convL
            startY = startEndNodes(0).Y * convL
            startZ = startEndNodes(0).Z * convL
            endX = startEndNodes(1).X * convL
            endY = startEndNodes(1).Y * convL
            endZ = startEndNodes(1).Z * convL

            ' These stay 0 unless the combined branch runs. A zero `groutedBodyId` later
            ' suppresses the grout material record.
            Dim AnchorAssemblyId As Integer = 0
            Dim groutedBodyId As Integer = 0

            Dim groutedBodyStartX, groutedBodyStartY, groutedBodyStartZ As Double
            Dim groutedBodyEndX, groutedBodyEndY, groutedBodyEndZ As Double
            ' Check if this is a combined anchor
            If anchor.getEndTagFEM() = "" Then
                ' Get regular anchor end nodes (single nodes at eave/wall)
                Dim regularNodes As List(Of NODE) = anchor.GetEndNodes(P3.NODES, P3.WaleSegments, P3.WallPerimeters, endNodeDistance, P3.DesignSections, , , startEndNodes(0), P3)

                ' This branch needs exactly two end nodes. Any other count falls back to a
                ' standalone element, even when the end tag is empty.
                If regularNodes IsNot Nothing AndAlso regularNodes.Count = 2 Then

                    ' The two end nodes, scaled by the same `convL` factor, give the ends of the
                    ' grouted body.
                    groutedBodyStartX = regularNodes(0).X * convL
                    groutedBodyStartY = regularNodes(0).Y * convL
                    groutedBodyStartZ = regularNodes(0).Z * convL

                    groutedBodyEndX = regularNodes(1).X * convL
                    groutedBodyEndY = regularNodes(1).Y * convL
                    groutedBodyEndZ = regularNodes(1).Z * convL

                    ' EXPORT AnchorAssembly
                    AnchorAssemblyId = CreateAnchorAssembly(anchor, content, entityId, storeyPlacementId,
                                                          startX, startY, startZ)

                    ' EXPORT Anchor entity linked to assembly
                    ' Calculate direction vector for anchor
                    Dim dirX As Double = endX - startX
                    Dim dirY As Double = endY - startY
                    Dim dirZ As Double = endZ - startZ

                    ' In this branch the assembly id is passed in the argument slot where the
                    ' standalone branches pass `storeyPlacementId`.
                    If tb.Type = TiebackType.Tendon Then
                        ' Export as IfcTendonAnchor with prestressing properties
                        anchorId = CreateTendonAnchor(anchor, tb, content, entityId, contextId,
                                                     AnchorAssemblyId, startX, startY, startZ,
                                                     endX, endY, endZ, convDX)
                    Else
                        ' Export as IfcReinforcingBar
                        anchorId = CreateReinforcingBarAnchor(anchor, tb, content, entityId, contextId,
                                                             AnchorAssemblyId, startX, startY, startZ,
                                                             endX, endY, endZ, convDX)
                    End If

                    ' Create GroutedBody as IfcMember with PredefinedType = BRACE
                    groutedBodyId = CreateGroutedBody(anchor, tb, content, entityId, contextId,
                                                           AnchorAssemblyId, groutedBodyStartX, groutedBodyStartY, groutedBodyStartZ,
                                                           groutedBodyEndX, groutedBodyEndY, groutedBodyEndZ, convDX)

                    ' Create aggregation relationship between AnchorAssembly and anchor/groutedBody
                    Dim aggregatesGuid = GenerateIFCGUID()
                    ' Written only after the bar or tendon and the grouted body exist, because it
                    ' references their ids together with the assembly as the relating object.
                    content.AppendLine(String.Format("#{0}= IFCRELAGGREGATES('{1}',#4,'Anchor Assembly','Aggregates anchor and grouted body',#{2},(#{3},#{4}));",
                                                    entityId, aggregatesGuid, AnchorAssemblyId, anchorId, groutedBodyId))
                    entityId += 1

                    ' From here on `anchorId` means the assembly. The material record and the
                    ' property set below therefore attach to the assembly, not to the bar or
                    ' tendon itself.
                    anchorId = AnchorAssemblyId

                Else

                    ' EXPORT Anchor entity linked to storey
                    If tb.Type = TiebackType.Tendon Then
                        ' Export as IfcTendonAnchor with prestressing properties
                        anchorId = CreateTendonAnchor(anchor, tb, content, entityId, contextId,
                                                     storeyPlacementId, startX, startY, startZ,
                                                     endX, endY, endZ, convDX)
                    Else
                        ' Export as IfcReinforcingBar
                        anchorId = CreateReinforcingBarAnchor(anchor, tb, content, entityId, contextId,
                                                             storeyPlacementId, startX, startY, startZ,
                                                             endX, endY, endZ, convDX)
                    End If

                End If
            Else
                ' Not a combined anchor - create standalone anchor

                ' EXPORT Anchor entity linked to storey
                If tb.Type = TiebackType.Tendon Then
                    ' Export as IfcTendonAnchor with prestressing properties
                    anchorId = CreateTendonAnchor(anchor, tb, content, entityId, contextId,
                                                 storeyPlacementId, startX, startY, startZ,
                                                 endX, endY, endZ, convDX)
                Else
                    ' Export as IfcReinforcingBar
                    anchorId = CreateReinforcingBarAnchor(anchor, tb, content, entityId, contextId,
                                                         storeyPlacementId, startX, startY, startZ,
                                                         endX, endY, endZ, convDX)
                End If
            End If

            ' Track material association for anchor (store first material as primary)
            If anchorId > 0 Then

                ' Track rebar material association
                Dim tiebackConcMatIndex = If(anchor.getEndTagFEM() = "", tb.ConcMatIndex, -1) ' -1 if not grouted (i.e. if the end tag is not empty)
                ' The concrete index is kept only on the empty-end-tag path and is -1 otherwise.
                ' Fallback standalone anchors from the two-node check still carry it.
                Dim anchorMaterialAssoc As New AnchorMaterialInfo(anchorId, tb.RebarMatIndex, tiebackConcMatIndex, anchor.Name)
                ' Consumers of `AnchorMaterialAssociations` get one record per anchor, plus one
                ' per grouted body.
                AnchorMaterialAssociations.Add(anchorMaterialAssoc)

                ' Create property sets for anchor
                CreateAnchorPrestressingProperties(anchor, tb, content, entityId, anchorId)

                ' Track grouted body material association (only for combined anchors)
                If groutedBodyId > 0 Then
                    ' Use custom name for grouted body (e.g., "W06-001_Grout")
                    Dim groutedBodyName As String = String.Format("{0}_Grout", anchor.Name)
                    ' The grouted body record has no rebar (-1) and only the tieback concrete.
                    ' Anchor "A1" yields the names "A1" and "A1_Grout".
                    Dim groutedBodyMaterialAssoc As New AnchorMaterialInfo(groutedBodyId, -1, tb.ConcMatIndex, groutedBodyName)
                    AnchorMaterialAssociations.Add(groutedBodyMaterialAssoc)
                End If
            End If

            ' The caller joins this fragment with those of the other anchors.
            Return content.ToString()
        End Function
        ''' <summary>
        ''' Creates anchor prestressing property sets
        ''' </summary>
        Private Shared Sub CreateAnchorPrestressingProperties(anchor As Anchor3D, tieback As Tieback,
                                                             content As StringBuilder, ByRef entityId As Integer,
                                                             anchorId As Integer)
            ' Create property set for prestressing/tensioning
            Dim propIds As New List(Of Integer)

            ' Is Prestressed
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('IsPrestressed',$,IFCBOOLEAN({1}),$);",
                                            entityId, If(anchor.IsPrestressed, ".T.", ".F.")))
            ' Each property id is collected so the property set can list them all. For a
            ' non-prestressed rebar anchor this comes to 7 properties plus the set and the
            ' relation, 9 ids in total. A prestressed tendon uses 12.
            propIds.Add(entityId)
            entityId += 1

            ' Prestress Force (if prestressed)
            If anchor.IsPrestressed Then
                ' Force and length values are written as stored, without `convL` or `convDX`.
                ' Invariant culture keeps a decimal point regardless of the system locale.
                content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('PrestressForce',$,IFCREAL({1}),$);",
                                                entityId, anchor.Prestress.ToString("F2", CultureInfo.InvariantCulture)))
                propIds.Add(entityId)
                entityId += 1
            End If

            ' Maximum Force
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('MaximumForce',$,IFCREAL({1}),$);",
                                            entityId, tieback.Fmax.ToString("F2", CultureInfo.InvariantCulture)))
            propIds.Add(entityId)
            entityId += 1

            ' Allowable Force
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('AllowableForce',$,IFCREAL({1}),$);",
                                            entityId, tieback.Fall.ToString("F2", CultureInfo.InvariantCulture)))
            propIds.Add(entityId)
            entityId += 1

            ' Tieback Type
            Dim tbType As String = If(tieback.Type = TiebackType.Tendon, "Strand", "Rebar")
            ' The type label has only two outcomes: any tieback type other than Tendon is reported
            ' as "Rebar".
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('AnchorType',$,IFCTEXT('{1}'),$);",
                                            entityId, tbType))
            propIds.Add(entityId)
            entityId += 1

            ' Number of Strands/Bars
            If tieback.Type = TiebackType.Tendon Then
                ' Strand count and strand diameter are written only for tendons.
                content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('NumberOfStrands',$,IFCINTEGER({1}),$);",
                                                entityId, tieback.Nstrands.ToString()))
                propIds.Add(entityId)
                entityId += 1

                ' Strand Diameter
                content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('StrandDiameter',$,IFCREAL({1}),$);",
                                                entityId, tieback.Dstrand.ToString("F4", CultureInfo.InvariantCulture)))
                propIds.Add(entityId)
                entityId += 1
            End If

            ' Fixed Body Diameter
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('FixedBodyDiameter',$,IFCREAL({1}),$);",
                                            entityId, tieback.Dfix.ToString("F4", CultureInfo.InvariantCulture)))
            propIds.Add(entityId)
            entityId += 1

            ' Free Length
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('FreeLength',$,IFCREAL({1}),$);",
                                            entityId, anchor.Lfree.ToString("F2", CultureInfo.InvariantCulture)))
            propIds.Add(entityId)
            entityId += 1

            ' Fixed Length
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('FixedLength',$,IFCREAL({1}),$);",
                                            entityId, anchor.Lfix.ToString("F2", CultureInfo.InvariantCulture)))
            propIds.Add(entityId)
            entityId += 1


            ' Create property set
            Dim propsString As String = String.Join(",", propIds.Select(Function(id) String.Format("#{0}", id)))

            ' The set is written after all its properties, because it lists their already-assigned
            ' ids.
            content.AppendLine(String.Format("#{0}= IFCPROPERTYSET('{1}',#4,'Pset_AnchorPrestressing','DeepEX Anchor Prestressing Properties',({2}));",
                                            entityId, GenerateIFCGUID(), propsString))

            ' The set's id is saved before the counter moves on, so the relation can refer back to
            ' it.
            Dim psetId As Integer = entityId
            entityId += 1

            ' Associate property set with anchor
            content.AppendLine(String.Format("#{0}= IFCRELDEFINESBYPROPERTIES('{1}',#4,'Anchor Prestressing Properties','Prestressing properties for anchor',(#{2}),#{3});",
                                            entityId, GenerateIFCGUID(), anchorId, psetId))
            ' One relation ties the set to the anchor id. For combined anchors that id is the
            ' assembly.
            entityId += 1
        End Sub

        ''' <summary>
        ''' Creates an IfcElementAssembly for the anchor (analogous to 2D IfcGroup)
        ''' Only called for combined anchors
        ''' </summary>
        Private Shared Function CreateAnchorAssembly(anchor As Anchor3D, content As StringBuilder,
                                                     ByRef entityId As Integer, storeyPlacementId As Integer,
                                                     startX As Double, startY As Double, startZ As Double) As Integer
            ' Create placement for assembly (at start point)
            content.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));",
                                            entityId, startX.ToString("F6", CultureInfo.InvariantCulture), startY.ToString("F6", CultureInfo.InvariantCulture), startZ.ToString("F6", CultureInfo.InvariantCulture)))
            ' Uses four ids in a fixed chain: point, axis placement, local placement, then the
            ' assembly. Starting at 100 returns 103 and leaves the counter at 104.
            Dim assemblyLocationId As Integer = entityId
            entityId += 1

            ' With both axis arguments set to $, IFC's default orientation applies, so only the
            ' origin moves.
            content.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},$,$);",
                                            entityId, assemblyLocationId))
            Dim assemblyAxis3D As Integer = entityId
            entityId += 1

            ' The assembly's placement is relative to the storey placement, so the coordinates
            ' above are offsets from it.
            content.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});",
                                                    entityId, storeyPlacementId, assemblyAxis3D))
            Dim assemblyPlacementId As Integer = entityId
            entityId += 1


            ' Create IfcElementAssembly (analogous to 2D IfcGroup)
            Dim assemblyGuid = GenerateIFCGUID()
            ' A Nothing name formats as empty text, giving '_Assembly'. Apostrophes in the name
            ' are doubled for STEP.
            content.AppendLine(String.Format("#{0}= IFCELEMENTASSEMBLY('{1}',#4,'{2}_Assembly','DeepEX Anchor Assembly',$,#{3},$,$,$,.NOTDEFINED.);",
                                        entityId, assemblyGuid, anchor.Name?.Replace("'", "''"), assemblyPlacementId))

            Dim assemblyId As Integer = entityId
            entityId += 1

            ' The caller uses this id both as the placement argument for the parts and as the
            ' relating object of the aggregation.
            Return assemblyId
        End Function

#End Region

    End Class

End Module
End Namespace
