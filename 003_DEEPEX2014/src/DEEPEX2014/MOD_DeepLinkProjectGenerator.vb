' Converts the in-memory DeepEX project into a DeepExLink project in three layers: shared
' databases of sections, templates and nodes; per-model geometry (stages, wall perimeters, wales,
' supports, surfaces, footings, buildings); then result graphs, borings and tunnels.
' ExtractProject is the entry point. It stores the new project's GlobalProjectDB in the projectDB
' field and hands off to GenerateHoloProjectFromDeepFrame, whose fixed call order matters because
' later steps find what earlier ones added, by tag or by index. Most helpers are Shared and take
' the project and Project3D_Deep explicitly, while instance methods read the projectDB and DSref
' fields. Tag strings built by DeepExLinkUtils are the glue between exported objects.
Imports DeepEX2014.MOD_StageClass
Imports DeepEX2014.MOD_3D_Project
Imports DeepExLink
Imports DeepEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.cl_HololensExporterDeep.DeepExLinkUtils

Namespace DEEPEX2014
Module MOD_DeepLinkProjectGenerator

    ''' <summary>
    ''' Holds the fields set in New and ExtractProject. Instance methods that write through
    ''' projectDB only work after ExtractProject has assigned it, so create the converter and call
    ''' ExtractProject rather than calling the private exporters directly.
    ''' </summary>
    Public Class DeepExToHololensConverter
        Dim WPref As List(Of MOD_WallPerimeters.WallPerimeter)
        ''' <summary>
        ''' DSref(0) is the design section that supplies stage names and the legacy section
        ''' surfaces. These references are taken from Project3D once in New, so arrays that replace
        ''' Project3D's afterwards are not seen.
        ''' </summary>
        Dim DSref() As MOD_DesignSectionClass.DesignSection
        Dim Wref() As MOD_Walls.Wall
        ''' <summary>
        ''' Set by ExtractProject to the new project's GlobalProjectDB. The private exporters write
        ''' to it instead of to their project argument, so it is Nothing until ExtractProject runs.
        ''' </summary>
        Dim projectDB As DeepExLink.DeepExRefTypeDatabase

        ''' <summary>
        ''' When True, GenerateHoloProjectFromDeepFrame skips the triangulated 3D surfaces. The
        ''' legacy section surfaces from design section 0 are still exported.
        ''' </summary>
        Public Shared flagDebugSkip3DsurfaceExport As Boolean = False

        ''' <summary>
        ''' Shortcut to the shared Project3D.GeneralInfo, read here mostly for the ConvDX factor
        ''' that scales section dimensions.
        ''' </summary>
        Private Shared Function MyI() As ProjectInformation
            Return MOD_3D_Project.Project3D.GeneralInfo
        End Function

        ''' <summary>
        ''' Captures references to the shared Project3D collections. These are assigned by
        ''' reference, not copied, so later changes to the elements are visible, but a replaced
        ''' array or list is not.
        ''' </summary>
        Public Sub New()
            WPref = Project3D.WallPerimeters
            DSref = Project3D.DesignSections
            Wref = Project3D.WallSections
        End Sub

        ''' <summary>
        ''' Builds a fresh DeepExProject from P3. projectDB must be assigned before generation
        ''' starts because several exporters write through that field. The returned project owns
        ''' every object created during generation.
        ''' </summary>
        Public Function ExtractProject(ByRef P3 As Project3D_Deep) As DeepExLink.DeepExProject
            Dim NewProject As New DeepExLink.DeepExProject

            projectDB = NewProject.GlobalProjectDB

            GenerateHoloProjectFromDeepFrame(NewProject, P3)

            Return NewProject
        End Function

        ''' <summary>
        ''' Runs the exporters in dependency order. Section databases come first so wales and
        ''' supports can refer to section tags. Nodes are added before any perimeter or surface
        ''' resolves node tags. Stages are created before anything reads StagesList.Count to bound
        ''' active-stage lists. Wales come before results so graphs can find them by tag.
        ''' </summary>
        Private Sub GenerateHoloProjectFromDeepFrame(ByRef HoloProject As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)

            ' Project extents and the unit system come from the shared Project3D.GeneralInfo, not
            ' from P3.
            ExportGlobalSettingsToProject(HoloProject)

            'General project DB
            ExportBeamSectionsToProject(HoloProject, P3)
            ' Concrete wale sections use the same wale-section index as the beam ones, so a
            ' slab-type wale section finds its concrete under GetConcreteSectionTag(i, 2).
            ExportConcreteSectionsToProject(HoloProject, P3)
            ' Hydraulic sections must exist before ExportWalesToModel, which fetches them by tag
            ' to size the sideways offset of hydraulic wales.
            ExportHydraulicSectionsToProject(HoloProject, P3)
            ' Wale sections only store tags of the beam and concrete sections created just above,
            ' so this call must follow those two.
            ExportWaleSectionsToProject(HoloProject, P3)

            ' Wall sections and templates come ready-made from Project3D.DxLinkWrap and are only
            ' copied into the database here.
            ExportWallTemplatesToProject(HoloProject)

            ' Nodes are added before perimeters, surfaces and supports, which look nodes up by
            ' tag.
            ExportNodesToProject(HoloProject, P3)

            'Geometry and results per model
            ExportStagesToModel(HoloProject.CurrentModel, P3)

            ' Wall perimeters are added to CurrentModel before surfaces and buildings, which read
            ' model perimeter 0 for the floor elevation and as the container for building
            ' segments.
            ExportPerimetersToProject(HoloProject, P3)
            ExportWalesToModel(HoloProject, P3)
            ' Supports run after stages so maxStages reflects the stages just created; strut and
            ' anchor connections store wale tags taken from P3 by index.
            ExportSupportsToModel(HoloProject.CurrentModel, P3)
            ' Topo points must be added before the 3D surfaces, whose full-DTM branch requires the
            ' model to already hold a point collection.
            ExportTopoPointsToModel(HoloProject, P3)

            ' The triangulated surfaces are the most expensive step; the shared flag lets them be
            ' skipped.
            If Not flagDebugSkip3DsurfaceExport Then
                ExportSimple3dSurfacesToModel(HoloProject, P3)
            End If

            ' Legacy section surfaces always come from design section 0 and attach to the stages
            ' created earlier.
            ExportLegacySurfacesToModel(HoloProject.CurrentModel, 0)

            ' Footings and buildings both read StagesList.Count to bound their active-stage lists.
            ExportFootingsToModel(HoloProject.CurrentModel, P3)
            ExportBuildingsToModel(HoloProject.CurrentModel, P3)

            ' Result graphs are attached to model wales found by tag, so wales must already be in
            ' the model.
            ExportResultsToModel(HoloProject, P3)
            ' Borings also register the soil types that their layers refer to by tag.
            ExportBoringsToModel(HoloProject, P3)

            ExportTunnelsToModel(HoloProject, P3)
        End Sub

        ''' <summary>
        ''' Plain nodes and variable nodes go into one node database. They are told apart only by
        ''' the second argument of GetNodeTag, the same call ExtractNodeTagsFromPerimeter3D makes
        ''' with IsVAR, so perimeter tags resolve to these entries.
        ''' </summary>
        Public Shared Sub ExportNodesToProject(ByRef H As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            If P3.NODES IsNot Nothing Then
                For i As Integer = 0 To P3.NODES.Count - 1
                    Dim n As NODE = P3.NODES(i)
                    Dim NewNode As DeepExLink.NodeDx = New DeepExLink.NodeDx With {
                        .Name = n.Name,
                        .Tag = GetNodeTag(i, False)
                    }

                    NewNode.x = n.X
                    NewNode.y = n.Y
                    NewNode.z = n.Z

                    H.GlobalProjectDB.AddNode(NewNode)
                Next
            End If

            If P3.NODES_VAR IsNot Nothing Then
                For i As Integer = 0 To P3.NODES_VAR.Count - 1
                    ' Works on a clone and exports only the first entry of its Z array, so a
                    ' variable node is placed at that elevation.
                    Dim n As NODE_VAR = P3.NODES_VAR(i).Clone(True)
                    Dim NewNode As DeepExLink.NodeDx = New DeepExLink.NodeDx With {
                        .Name = n.Name,
                        .Tag = GetNodeTag(i, True)
                    }

                    NewNode.x = n.X
                    NewNode.y = n.Y
                    NewNode.z = n.Z(0)

                    H.GlobalProjectDB.AddNode(NewNode)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Each wall segment is converted by ConvertersToDxLink.WallSegmentToDx and then passed to
        ''' UpdateSegmentFromCachedString. When that call returns True, the cached data has been
        ''' applied to the converted segment.
        ''' </summary>
        Public Shared Sub ExportPerimetersToProject(ByRef H As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            Dim prI As Integer = 0
            For Each perim As MOD_WallPerimeters.WallPerimeter In P3.WallPerimeters

                Dim newPerim As New DeepExLink.WallPerimeterDx With {
                    .Tag = perim.Tag,
                    .Name = perim.Name
                }

                For i As Integer = 0 To perim.SEGS.Count - 1
                    Dim seg As MOD_WallPerimeters.WallSegment = perim.SEGS(i)

                    Dim mySegDx As WallSegmentDx = DxLinkWrapperClass.ConvertersToDxLink.WallSegmentToDx(seg, perim, P3)

                    If seg.UpdateSegmentFromCachedString(mySegDx, True) Then
                        Console.WriteLine("Updated " + seg.Tag + " from cached string")
                    End If

                    ' Set after the cached-string update, so the parent link always names the
                    ' current perimeter whatever the cached data held.
                    mySegDx.ParentPerimeterTag = perim.Tag

                    newPerim.AddSegment(mySegDx)
                Next

                ' Perimeters are added in P3.WallPerimeters order, so model perimeter 0 is the
                ' first source perimeter; surface and building export read that index.
                H.CurrentModel.AddWallPerimeter(newPerim)
                prI += 1
            Next

        End Sub

        ''' <summary>
        ''' Creates the model stages from design section 0 and pads with generic stages up to the 3D
        ''' maximum. Example: DSref(0) reports 3 stages and GEN3D_MaxNoOfStages returns 5, so
        ''' maxStageExport is 3. The first loop makes indexes 0 to 3 with names from Staging(0).S,
        ''' and the second makes 4 and 5 named "Stage 4" and "Stage 5".
        ''' </summary>
        Private Sub ExportStagesToModel(ByRef currentModel As DeepExLink.SiteModelDx, ByRef P3 As Project3D_Deep)
            Dim maxStages As Integer = MOD_Draw2DPlan.GEN3D_MaxNoOfStages(P3, False)
            Dim maxStageExport As Integer = Math.Min(DSref(0).GetNumberOfStages, maxStages)

            For i As Integer = 0 To maxStageExport
                Dim currentStage As Stage = DSref(0).Staging(0).S(i)

                ' Stage tags depend only on the index, so model stage i corresponds to source
                ' stage i. The index-based active-stage lists used by supports, wales, footings
                ' and buildings rely on this.
                Dim newStageTag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetStageTagByIndex(i)
                Dim H As DeepExLink.StageDx = currentModel.CreateNewStage(newStageTag, currentStage.Name)
            Next

            ' Runs only when the 3D data needs more stages than design section 0 defines; these
            ' extra stages have no Stage object to take a name from.
            If maxStages > DSref(0).GetNumberOfStages Then
                For i As Integer = DSref(0).GetNumberOfStages + 1 To maxStages
                    Dim newStageTag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetStageTagByIndex(i)
                    Dim H As DeepExLink.StageDx = currentModel.CreateNewStage(newStageTag, "Stage " & i)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Struts, anchors and slabs all become SupportDx entries, added in that order. maxStages
        ''' is the last valid stage index in the model and is passed to each source object's
        ''' ReturnListOfActiveStages as the upper bound.
        ''' </summary>
        Public Shared Sub ExportSupportsToModel(ByRef currentModel As DeepExLink.SiteModelDx, ByRef P3 As Project3D_Deep)
            Dim WP As List(Of MOD_WallPerimeters.WallPerimeter) = P3.WallPerimeters
            Dim DS() As DesignSection = P3.DesignSections
            Dim maxStages As Integer = currentModel.StagesList.Count - 1
            Dim iSupp As Integer = 0
            For Each strut3D As MOD_Struts3D.Strut3DD In P3.Struts3D
                ' Nothing means the strut did not resolve to exactly two end nodes; such struts
                ' are left out and do not count.
                Dim mySupp As DeepExLink.SupportDx = GetSupportDXfromStrut3D(strut3D, P3.NODES, P3.NODES_VAR, WP, P3.WaleSegments, P3)
                If mySupp IsNot Nothing Then
                    currentModel.AddSupport(mySupp)
                    currentModel.SetSupportActiveStagesByIndex(mySupp, strut3D.ReturnListOfActiveStages(True, maxStages))
                    iSupp += 1
                End If
            Next

            'Anchors as supports
            For Each ANCHOR As MOD_Anchors3D.Anchor3D In P3.Anchors3D
                ' Any exception while converting one anchor skips only that anchor; the other
                ' anchors and the slabs are still exported.
                Try
                    Dim mySupp As DeepExLink.SupportDx = GetSupportDXfromAnchor3D(ANCHOR, P3.NODES, DS, P3.WaleSegments, WP, P3)
                    If mySupp IsNot Nothing Then
                        ' Lfix is copied here, after conversion, because GetSupportDXfromAnchor3D
                        ' does not set it.
                        mySupp.Lfix = ANCHOR.Lfix
                        currentModel.AddSupport(mySupp)
                        currentModel.SetSupportActiveStagesByIndex(mySupp, ANCHOR.ReturnListOfActiveStages(-1, maxStages))
                        iSupp += 1
                    End If
                Catch ex As Exception
                    iSupp = iSupp
                End Try
            Next

            ' GetSupportDXfromSlab3D always returns a new object, so slabs are added without a
            ' Nothing check.
            If P3.Slabs3D IsNot Nothing Then
                'Slabs as supports
                For Each SLAB As MOD_Slabs3D.Slab3D In P3.Slabs3D
                    Dim mySupp As DeepExLink.SupportDx = GetSupportDXfromSlab3D(SLAB, P3)
                    currentModel.AddSupport(mySupp)
                    currentModel.SetSupportActiveStagesByIndex(mySupp, SLAB.ReturnListOfActiveStages(-1, maxStages))
                    iSupp += 1
                Next
            End If

        End Sub

        ''' <summary>
        ''' Works in two passes. First every source wale is converted and added with its connection
        ''' tags and azimuth. Then, once all wales are in the model, each wale's start and end cut
        ''' angles and offsets are derived from its neighbours, which needs the full list because
        ''' GetWaleConnectedAtStart and GetWaleConnectedAtEnd look up other model wales.
        ''' </summary>
        Public Shared Sub ExportWalesToModel(ByRef currentProject As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            Dim currentModel As DeepExLink.SiteModelDx = currentProject.CurrentModel
            Dim WP As List(Of MOD_WallPerimeters.WallPerimeter) = P3.WallPerimeters

            ' Last valid model stage index, used as the upper bound of each wale's active-stage
            ' list.
            Dim maxStages As Integer = currentModel.StagesList.Count - 1
            For i As Integer = 0 To P3.WaleSegments.Count - 1
                Dim currentWale As MOD_Wales3D.WaleSegment = P3.WaleSegments(i)

                Dim hydraullUseOffset As Double = 0

                ' Hydraulic wales are shifted sideways by half the maximum width of their main
                ' hydraulic section. That value becomes the Y position of every hydraulic
                ' component built in GetWaleSegmentDXfromWale3D.
                If currentWale.WalerSectionType = 1 Then 'hydraulic wale
                    ' Tag scheme shared with ExportHydraulicSectionsToProject: the waler index
                    ' with suffix 0.
                    Dim myTag As Object = cl_HololensExporterDeep.DeepExLinkUtils.GetHydraulicSectionTag(currentWale.WL_Index, 0) 'main section tag
                    Dim myHydraulicSection As DeepExLink.HydraulicSectionDx = currentProject.GlobalProjectDB.GetHydraulicSectionByTag(myTag)
                    hydraullUseOffset = myHydraulicSection.GetMaxWidth(currentWale.UseCustomAngle) / 2
                End If

                Dim waleSegmentDx As DeepExLink.WaleSegmentDx = GetWaleSegmentDXfromWale3D(currentWale, P3.NODES, P3.NODES_VAR, WP, P3.WaleSegments, hydraullUseOffset, P3)

                ' GetWaleSegmentDXfromWale3D returns Nothing for section type 2, so those wales
                ' are never added to the model.
                If waleSegmentDx IsNot Nothing Then
                    waleSegmentDx.Tag = currentWale.Tag
                    ' Neighbour and wall links are stored as tags, not indexes; an index of -1
                    ' leaves the tag unset.
                    If (currentWale.StartWalerIndex > -1) Then waleSegmentDx.ConnectionTagStart = P3.WaleSegments(currentWale.StartWalerIndex).Tag
                    If (currentWale.EndWalerIndex > -1) Then waleSegmentDx.ConnectionTagEnd = P3.WaleSegments(currentWale.EndWalerIndex).Tag
                    ' Both the perimeter and the segment index must be valid; the link names the
                    ' wall segment's own tag inside that perimeter.
                    If (currentWale.WP_Index > -1 And currentWale.WS_Index > -1) Then waleSegmentDx.ConnectionTagWall = P3.WallPerimeters(currentWale.WP_Index).SEGS(currentWale.WS_Index).Tag

                    waleSegmentDx.ConnectionTypeStart = currentWale.ConnectionTypeToStartWaler
                    waleSegmentDx.ConnectionTypeEnd = currentWale.ConnectionTypeToEndWaler

                    ' Azimuth is recomputed from sections and perimeters and written into
                    ' Rotation.y after conversion.
                    waleSegmentDx.Transform.Rotation.y = currentWale.WaleSegment_AzAngle(P3.WaleSections, P3.DesignSections, P3.WallPerimeters)

                    currentModel.AddWale(waleSegmentDx)
                    currentModel.SetWaleActiveStagesByIndex(waleSegmentDx, currentWale.ReturnListOfActiveStages(-1, maxStages))
                End If
            Next

            ' Angles are compared against 180, so values within 15 of 0 or of 180 count as nearly
            ' straight joints and keep their default cut. Example: theta 100 gives a cut of 10,
            ' while theta 10 or 172 leaves it unchanged.
            Dim deltaTheta As Double = 15
            For i As Integer = 0 To currentModel.WalesList.Count - 1
                Dim WS As DeepExLink.WaleSegmentDx = currentModel.WalesList(i)
                Select Case WS.ConnectionTypeStart
                    Case WaleSegmentDx.WaleConnectionTypes.FREE

                    ' Aligned joint: the cut angle is theta minus 90, and the wale is set back by
                    ' the connected wale's width measured along that cut. With no connected wale
                    ' the offset keeps its earlier value.
                    Case WaleSegmentDx.WaleConnectionTypes.ALIGN
                        Dim theta As Double = currentModel.GetWaleAngleFromPreviousNormalized(WS)
                        If Math.Abs(theta) >= deltaTheta And Math.Abs(theta) <= (180 - deltaTheta) Then
                            WS.AngleStartHor = theta - 90
                            Dim conSegement As DeepExLink.WaleSegmentDx = currentModel.GetWaleConnectedAtStart(WS)
                            If conSegement IsNot Nothing Then
                                WS.OffsetStart = conSegement.GetAngledWidth(WS.AngleStartHor)
                            End If
                        End If

                    ' Bisector joint always takes half the angle, with no 15-degree band check and
                    ' no setback.
                    Case WaleSegmentDx.WaleConnectionTypes.BISECTOR
                        Dim theta As Double = currentModel.GetWaleAngleFromPreviousNormalized(WS) / 2
                        WS.AngleStartHor = theta
                        Dim conSegement As DeepExLink.WaleSegmentDx = currentModel.GetWaleConnectedAtStart(WS)

                    ' Miter uses the same cut rule as ALIGN but sets no setback.
                    Case WaleSegmentDx.WaleConnectionTypes.MITER
                        Dim theta As Double = currentModel.GetWaleAngleFromPreviousNormalized(WS)
                        If Math.Abs(theta) >= deltaTheta And Math.Abs(theta) <= (180 - deltaTheta) Then WS.AngleStartHor = theta - 90

                    Case Else

                End Select

                ' End side mirrors the start side but measures the angle to the next wale instead
                ' of from the previous one.
                Select Case WS.ConnectionTypeEnd
                    Case WaleSegmentDx.WaleConnectionTypes.FREE

                    Case WaleSegmentDx.WaleConnectionTypes.ALIGN
                        Dim theta As Double = currentModel.GetWaleAngleToNextNormalized(WS)
                        If Math.Abs(theta) >= deltaTheta And Math.Abs(theta) <= (180 - deltaTheta) Then
                            WS.AngleEndHor = theta - 90
                            Dim conSegement As DeepExLink.WaleSegmentDx = currentModel.GetWaleConnectedAtEnd(WS)
                            If conSegement IsNot Nothing Then
                                WS.OffsetEnd = conSegement.GetAngledWidth(WS.AngleEndHor)
                            End If
                        End If
                    Case WaleSegmentDx.WaleConnectionTypes.BISECTOR
                        Dim theta As Double = currentModel.GetWaleAngleToNextNormalized(WS) / 2
                        WS.AngleEndHor = theta
                    Case WaleSegmentDx.WaleConnectionTypes.MITER
                        Dim theta As Double = currentModel.GetWaleAngleToNextNormalized(WS)
                        If Math.Abs(theta) >= deltaTheta And Math.Abs(theta) <= (180 - deltaTheta) Then WS.AngleEndHor = theta - 90
                    Case Else

                End Select

                ' Called after both setbacks are known, because pin connector lengths are
                ' shortened by them.
                AdjustJointOffsets(WS)

            Next

        End Sub

        ''' <summary>
        ''' The first pinConnector found is shortened by OffsetStart and every later one by
        ''' OffsetEnd. GetWaleSegmentDXfromWale3D adds pin connectors as the first and last
        ''' component, so when those are the only pins they match start and end. Example: a start
        ''' pin of 0.4 with OffsetStart 0.1 becomes 0.3.
        ''' </summary>
        Public Shared Sub AdjustJointOffsets(wale As WaleSegmentDx)
            Dim hydros As List(Of HydraulicComponentDx) = wale.Components.GetHydraulicComponents
            Dim firstConnector As Boolean = True
            For Each hydro As HydraulicComponentDx In hydros
                If hydro.Type = HydraulicComponentDx.HydraulicComponentDxType.pinConnector Then
                    If firstConnector Then
                        hydro.Length -= wale.OffsetStart
                    Else
                        hydro.Length -= wale.OffsetEnd
                    End If
                    firstConnector = False
                End If
            Next
        End Sub

        ''' <summary>
        ''' Writes through projectDB, which ExtractProject set to H's GlobalProjectDB. Extents put
        ''' Left and Right on X and Bottom and Top on Z, with Y fixed at 0.
        ''' </summary>
        Private Sub ExportGlobalSettingsToProject(ByRef H As DeepExLink.DeepExProject)
            projectDB.ProjectExtends.ExtendsMin = New DeepExLink.Vertex(Project3D.GeneralInfo.Left, 0, Project3D.GeneralInfo.Bottom)
            projectDB.ProjectExtends.ExtendsMax = New DeepExLink.Vertex(Project3D.GeneralInfo.Right, 0, Project3D.GeneralInfo.Top)
            projectDB.GlobalSettings.UnitSystem = Project3D.GeneralInfo.UnitSystem
        End Sub

        'Export surface sections from the stages of a design section
        Private Sub ExportLegacySurfacesToModel(ByRef currentModel As DeepExLink.SiteModelDx, fromDSindex As Integer)
            Dim currentDS As DesignSection = DSref(fromDSindex)

            ' Wall data does not change per stage, so the extra depth is computed once here and
            ' reused by every stage's section.
            Dim wLeft As WallSegmentDx = cl_HololensExporterDeep.DeepExLinkUtils.ExtractLegacyWallData(currentDS.Staging(0).MyWall)
            Dim leftWallExtraDepth As Double = wLeft.GetStartPoint.Z - wLeft.GetLength

            Dim rightWallExtraDepth As Double
            Dim wRight As WallSegmentDx
            ' Without a right wall, wRight stays Nothing and rightWallExtraDepth stays 0; both are
            ' only read inside UseRightWall branches.
            If currentDS.UseRightWall Then
                wRight = cl_HololensExporterDeep.DeepExLinkUtils.ExtractLegacyWallData(currentDS.Staging(1).MyWall)
                rightWallExtraDepth = wRight.GetStartPoint.Z - wRight.GetLength
            End If

            ' The loop is bounded by the design section's stage count but returns once the model
            ' has no stage at index i. Model stages beyond the design section's own count get no
            ' legacy section.
            For i As Integer = 0 To currentDS.GetNumberOfStages
                If i > currentModel.StagesList.Count - 1 Then Return
                Dim MyStage As DeepExLink.StageDx = currentModel.StagesList(i)
                ' Zero-padded to four digits, for example stage 7 becomes SURF_SECTION_0007; the
                ' name is the same as the tag.
                Dim sectTag As String = "SURF_SECTION_" & i.ToString("D4")
                Dim newSection As DeepExLink.SurfaceSectionDx = New DeepExLink.SurfaceSectionDx With {
                    .Tag = sectTag,
                    .Name = sectTag
                }

                'Left section item (Whole)
                Dim points() As ModMain.Dpoint = currentDS.Staging(0).S(i).SurfaceL
                Dim item As New DeepExLink.SurfaceSectionDx.SurfaceSectionItemDx With {
                    .CapStart = True,
                    .CapEnd = False,
                    .Positioning = PositionSelectorDx.Whole,
                    .SurfaceCategory = SurfaceCategoryDx.Rough
                }

                For Each p As ModMain.Dpoint In points
                    ' Only X and Y of each section point are used; the section lines are 2D.
                    item.SurfaceLine.AddVertex(New Vertex(p.X, p.Y))
                Next
                newSection.SectionItems.Add(item)
                newSection.WallDepthLeft = leftWallExtraDepth

                'Right section item (Overlapping the left section)
                Dim pos As PositionSelectorDx = PositionSelectorDx.Right
                ' With a single wall, Staging(0)'s right surface is the right item and closes the
                ' section on that side. With a right wall, that surface is positioned Left and
                ' left open, and Staging(1)'s right surface becomes the capped right item.
                Dim capRight As Boolean = True
                If currentDS.UseRightWall Then
                    pos = PositionSelectorDx.Left
                    capRight = False
                End If
                ' Taken from Staging(0) in both cases; only its positioning and capping depend on
                ' UseRightWall.
                Dim pointsR() As ModMain.Dpoint = currentDS.Staging(0).S(i).SurfaceR
                Dim itemR As New DeepExLink.SurfaceSectionDx.SurfaceSectionItemDx With {
                    .CapStart = False,
                    .CapEnd = capRight,
                    .Positioning = pos,
                    .SurfaceCategory = SurfaceCategoryDx.Rough
                }


                For Each p As ModMain.Dpoint In pointsR
                    itemR.SurfaceLine.AddVertex(New Vertex(p.X, p.Y))
                Next
                newSection.SectionItems.Add(itemR)

                If currentDS.UseRightWall Then
                    ' Uses the same stage index i in Staging(1), so both walls need at least as
                    ' many stages as the loop visits.
                    Dim pointsRR() As ModMain.Dpoint = currentDS.Staging(1).S(i).SurfaceR
                    Dim itemRR As New DeepExLink.SurfaceSectionDx.SurfaceSectionItemDx With {
                        .CapStart = False,
                        .CapEnd = True,
                        .Positioning = PositionSelectorDx.Right,
                        .SurfaceCategory = SurfaceCategoryDx.Rough
                    }


                    For Each p As ModMain.Dpoint In pointsRR
                        itemRR.SurfaceLine.AddVertex(New Vertex(p.X, p.Y))
                    Next
                    newSection.SectionItems.Add(itemRR)
                    ' Right wall depth is only stored when a right wall exists; otherwise
                    ' WallDepthRight keeps its default.
                    newSection.WallDepthRight = rightWallExtraDepth
                End If

                ' The same section object is added to the shared database and to the stage.
                projectDB.AddSurfaceSection(newSection)
                MyStage.AddSurfaceSection(newSection)
            Next
        End Sub

        ''' <summary>
        ''' Written through projectDB; the H argument is not used for storage.
        ''' </summary>
        Private Sub ExportWallTemplatesToProject(ByRef H As DeepExLink.DeepExProject)
            For Each WT As DeepExLink.WallSectionDx In Project3D.DxLinkWrap.GetSectionsAsList
                projectDB.AddWallSection(WT)
            Next

            For Each T As DeepExLink.WallTemplateDx In Project3D.DxLinkWrap.GetTemplatesAsList
                projectDB.AddWallTemplate(T)
            Next

        End Sub

        ''' <summary>
        ''' Hydraulic walers and hydraulic struts are both numbered from 0 and told apart only by
        ''' the second argument of GetHydraulicSectionTag: 0 for walers, 1 for struts.
        ''' ExportWalesToModel and GetSupportDXfromStrut3D rebuild the same tags to find these
        ''' sections.
        ''' </summary>
        Public Shared Sub ExportHydraulicSectionsToProject(ByRef H As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            '1st hydraulic waler sections generation
            For i As Integer = 0 To P3.HydraulicWalers.Count - 1
                Dim WH As MOD_HydraulicWales.HydraulicWale = P3.HydraulicWalers(i)

                Dim tag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetHydraulicSectionTag(i, 0)
                Dim hydro As New DeepExLink.HydraulicSectionDx
                hydro.Tag = tag

                Dim mainBeam As DeepExLink.BeamSectionDx = DeepEXBeamToHoloBeamSection(WH.MainSection)
                Dim hydINN As DeepExLink.BeamSectionDx = DeepEXBeamToHoloBeamSection(WH.HYDinn)
                Dim hydOUT As DeepExLink.BeamSectionDx = DeepEXBeamToHoloBeamSection(WH.HYDout)
                Dim hydTR As DeepExLink.BeamSectionDx = DeepEXBeamToHoloBeamSection(WH.TRANS)
                ' The four beams carry fixed role tags; these are unique only within one hydraulic
                ' section, not in the database.
                mainBeam.Tag = "MAIN"
                hydINN.Tag = "HYD_INN"
                hydOUT.Tag = "HYD_OUT"
                hydTR.Tag = "HYD_TRANS"
                hydro.BeamMain = mainBeam
                hydro.BeamInner = hydINN
                hydro.BeamOuter = hydOUT
                hydro.BeamTransition = hydTR

                H.GlobalProjectDB.AddHydraulicSection(hydro)
            Next

            'hydraulic strut sections generation
            For i As Integer = 0 To P3.HydraulicStruts.Count - 1
                Dim SH As MOD_HydraulicStruts.HydraulicStrut = P3.HydraulicStruts(i)

                Dim tag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetHydraulicSectionTag(i, 1)
                Dim hydro As New HydraulicSectionDx
                hydro.Tag = tag

                ' All four strut beams start as copies of the main strut beam. Inner and outer are
                ' then resized to the hydraulic diameters, and the transition keeps the main
                ' beam's shape.
                Dim mainBeam As BeamSectionDx = DeepEXBeamToHoloBeamSection(SH.MainStrutSection.BM)
                Dim hydINN As BeamSectionDx = DeepEXBeamToHoloBeamSection(SH.MainStrutSection.BM) 'because Dinner is an external diameter
                ' H and Bf are both set to the scaled DhydInner, so the inner part is square in
                ' section.
                hydINN.H = SH.DhydInner * MyI.ConvDX
                hydINN.Bf = hydINN.H
                Dim hydOUT As BeamSectionDx = DeepEXBeamToHoloBeamSection(SH.MainStrutSection.BM)
                ' Same square sizing for the outer part, from the scaled Dhydraulic.
                hydOUT.H = SH.Dhydraulic * MyI.ConvDX
                hydOUT.Bf = hydOUT.H
                Dim hydTR As BeamSectionDx = DeepEXBeamToHoloBeamSection(SH.MainStrutSection.BM)
                mainBeam.Tag = "MAIN"
                hydINN.Tag = "HYD_INN"
                hydOUT.Tag = "HYD_OUT"
                hydTR.Tag = "HYD_TRANS"
                hydro.BeamMain = mainBeam
                hydro.BeamInner = hydINN
                hydro.BeamOuter = hydOUT
                hydro.BeamTransition = hydTR

                'adding connectors to sections of hydraulic strut beam
                Dim startConn As StrutConnector = New StrutConnector With {
                .B = SH.StartConnector.B * MyI.ConvDX,
                .D = SH.StartConnector.D * MyI.ConvDX,
                .Id = SH.StartConnector.ID,
                .tP = SH.StartConnector.tP * MyI.ConvDX,
                .Type = SH.StartConnector.Type,
                .PlateCountStrut = SH.StartConnector.Npl_Strut,
                .PlateCountWall = SH.StartConnector.Npl_Start}

                ' The connector size read from the source is replaced: D becomes half of the inner
                ' hydraulic height and B equals D. Example: a scaled DhydInner of 0.30 gives D = B
                ' = 0.15.
                startConn.D = hydINN.H * 0.5
                startConn.B = startConn.D

                Dim endConn As StrutConnector = New StrutConnector With {
                .B = SH.EndConnector.B * MyI.ConvDX,
                .D = SH.EndConnector.D * MyI.ConvDX,
                .Id = SH.EndConnector.ID,
                .tP = SH.EndConnector.tP * MyI.ConvDX,
                .Type = SH.EndConnector.Type,
                .PlateCountStrut = SH.EndConnector.Npl_Strut,
                .PlateCountWall = SH.EndConnector.Npl_Start}
                endConn.D = hydINN.H * 0.5
                endConn.B = endConn.D
                ' Both connectors are sized from the same inner height, so start and end match in
                ' size whatever the source connectors hold.
                hydro.ConnectorStart = startConn
                hydro.ConnectorEnd = endConn

                H.GlobalProjectDB.AddHydraulicSection(hydro)
            Next
        End Sub

        ''' <summary>
        ''' Three families go through UpdateBeamSection with different suffixes: strut beams by
        ''' strut index with 1, beam-type wale sections by wale-section index with 2, and steel-beam
        ''' walls by wall tag with 3. Wale beam tags keep the index into the full wale-section list,
        ''' so slab wale sections leave gaps; ExportWaleSectionsToProject uses the same index.
        ''' </summary>
        Public Shared Sub ExportBeamSectionsToProject(ByRef H As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            'struts sections generation
            For i As Integer = 0 To P3.Struts.Length - 1
                Dim currentBeam As MOD_SteelBeams.SteelBeam = P3.Struts(i).BM

                Dim tag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetBeamSectionTag(i, 1)

                Dim newBeam As DeepExLink.BeamSectionDx = DeepEXBeamToHoloBeamSection(currentBeam)

                newBeam.Tag = tag
                ' UpdateBeamSection is used rather than an add, so re-exporting a tag goes through
                ' the database's update call.
                H.GlobalProjectDB.UpdateBeamSection(newBeam)
            Next

            'wale sections generation
            For i As Integer = 0 To P3.WaleSections.Count - 1
                If P3.WaleSections(i).Type = 0 Then
                    Dim currentBeam As MOD_SteelBeams.SteelBeam = P3.WaleSections(i).BM

                    Dim tag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetBeamSectionTag(i, 2)

                    Dim newBeam As DeepExLink.BeamSectionDx = DeepEXBeamToHoloBeamSection(currentBeam)

                    newBeam.Tag = tag
                    H.GlobalProjectDB.UpdateBeamSection(newBeam)
                End If
            Next

            'walls as beam
            For i As Integer = 0 To Project3D.WallSections.Length - 1
                ' Wall beams are read from the shared Project3D.WallSections, not from P3. Only
                ' walls whose type class uses a steel beam get a section; its tag is built from
                ' the wall tag so GetBeamsFromWallSection can rebuild it.
                If MOD_WallTypeClass.WallTypeClasses(Project3D.WallSections(i).WallTypeClassIndex).UsesSteelBeam Then
                    Dim currentBeam As MOD_SteelBeams.SteelBeam = Project3D.WallSections(i).Beam

                    Dim tag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetBeamSectionTag(Project3D.WallSections(i).Tag, 3)

                    Dim newBeam As DeepExLink.BeamSectionDx = DeepEXBeamToHoloBeamSection(currentBeam)

                    newBeam.Tag = tag
                    H.GlobalProjectDB.UpdateBeamSection(newBeam)
                End If
            Next


        End Sub

        ''' <summary>
        ''' Only wale sections of type 1 produce a concrete entry, tagged by their index in the
        ''' wale-section list with suffix 2.
        ''' </summary>
        Private Sub ExportConcreteSectionsToProject(ByRef H As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            'wale (concrete) sections generation

            For i As Integer = 0 To P3.WaleSections.Count - 1
                If P3.WaleSections(i).Type = 1 Then
                    Dim currentConcrete As MOD_ConcreteSections.ConcreteSection = P3.WaleSections(i).SL 'concrete section for wale

                    Dim tag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetConcreteSectionTag(i, 2)

                    Dim newConcSection As DeepExLink.ConcreteTypeDx = DeepEXConcSectionToHoloConcSection(currentConcrete)
                    newConcSection.Tag = tag
                    H.GlobalProjectDB.UpdateConcreteSection(newConcSection)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Each wale section becomes a WaleSectionDx tagged by its index. Beam wales point to the
        ''' beam section tag with suffix 2 and slab wales to the concrete section tag with suffix 2,
        ''' both created just before. Stored through projectDB.
        ''' </summary>
        Private Sub ExportWaleSectionsToProject(ByRef H As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            For i As Integer = 0 To P3.WaleSections.Count - 1
                Dim currentWaleSection As MOD_Wales.WaleSection = P3.WaleSections(i)
                Dim newWaleSection As New DeepExLink.WaleSectionDx With {
                    .Tag = cl_HololensExporterDeep.DeepExLinkUtils.GetWaleSectionTag(i),
                    .BeamCount = currentWaleSection.nBeams,
                    .Clearance = currentWaleSection.Cclear * MyI.ConvDX,
                    .isCapBeam = currentWaleSection.IsCapBeam,
                    .Name = currentWaleSection.Name,
                    .Type = currentWaleSection.Type,
                    .VerticalRotation = currentWaleSection.Beta
                }
                Select Case P3.WaleSections(i).Type
                    Case MOD_Wales.WaleSection.WaleSectionType.Beam
                        newWaleSection.BeamSectionTag = cl_HololensExporterDeep.DeepExLinkUtils.GetBeamSectionTag(i, 2)
                        newWaleSection.useMultipleBeams = currentWaleSection.UseMultipleBeams
                        newWaleSection.TransverseAngle = 90
                    Case MOD_Wales.WaleSection.WaleSectionType.Sllab
                        newWaleSection.ConcreteSectionTag = cl_HololensExporterDeep.DeepExLinkUtils.GetConcreteSectionTag(i, 2)
                        newWaleSection.useMultipleBeams = False
                        ' Slab wales also carry their own converted concrete object as a
                        ' component, besides the tag reference to the database entry.
                        Dim newConc As DeepExLink.ConcreteTypeDx = DeepEXConcSectionToHoloConcSection(P3.WaleSections(i).SL)
                        newWaleSection.Components.AddComponent(newConc)

                    Case Else

                End Select

                ' Any other section type is still stored, with neither a beam nor a concrete tag.
                projectDB.AddWaleSection(newWaleSection)
            Next
        End Sub

        ''' <summary>
        ''' Copies vertex coordinates in order into a new list; the bulge values of the polyline
        ''' vertices are not carried over.
        ''' </summary>
        Public Shared Function GetVectorListFromPolyline(ByRef polygon As CalnotoCad.sPolylineType) As List(Of ValriLix.sVector3)
            Dim ret As New List(Of ValriLix.sVector3)
            For Each vertx As CalnotoCad.sPolylineVertexType In polygon.vertex
                Dim tmpVect As New ValriLix.sVector3(vertx.x, vertx.y, vertx.z)
                ret.Add(tmpVect)
            Next
            Return ret
        End Function

        ''' <summary>
        ''' Only the first 3D surface's topo points are added. ExportSimple3dSurfacesToModel checks
        ''' PointCollections.Count, so this call decides whether its full-DTM branch can run.
        ''' </summary>
        Public Shared Sub ExportTopoPointsToModel(ByRef prj As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            'Surface topoPointsList to the first model
            Dim currentModel As DeepExLink.SiteModelDx = prj.CurrentModel

            If P3.Surfaces3D.Count > 0 Then
                If P3.Surfaces3D(0).TopoPoints IsNot Nothing Then
                    Dim extrTopoPoints As ValriLix.TopoPointCollection = P3.Surfaces3D(0).TopoPoints
                    ' The collection returned by the model is not needed further here.
                    Dim adddedTopoPoints As ValriLix.TopoPointCollection = currentModel.AddTopoPointCollection(extrTopoPoints.Points)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Rebuilds all triangulated surfaces: one base surface and one excavated surface per
        ''' stage, each added to the project database and then attached to the stages. The base
        ''' comes either from a full DTM with the stage-0 outline cut into it, or from the triangle
        ''' generator fed with the outer perimeter nodes. Either way the stage-0 outline edges are
        ''' kept in surfaceTriangleInnerPerimeters so later stage surfaces can be stitched to the
        ''' base with wall triangles.
        ''' </summary>
        Public Shared Sub ExportSimple3dSurfacesToModel(ByRef prj As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            Dim currentmodel As DeepExLink.SiteModelDx = prj.CurrentModel

            ' Existing surfaces are cleared in both the database and the model, so repeated
            ' exports do not pile up surfaces, even when the method then returns early.
            prj.GlobalProjectDB.ResetSurfaces()
            prj.CurrentModel().ClearAllSurfaces()

            ' Without any 3D surface nothing is rebuilt. The first one supplies the outer boundary
            ' and is never used as a stage perimeter.
            If P3.Surfaces3D.Count = 0 Then Return
            Dim initialPerimeter3d As SimpleSurfacePerimeter = Extract3dSurfaceOuterPerimeter(P3.Surfaces3D(0), P3.Perimeters3D)
            Dim stagePerimeters3d As New List(Of SimpleSurfacePerimeter)

            ' The list is built stage by stage, with one entry per excavation surface after the
            ' first for each model stage. Example: three stages and one excavation surface give
            ' three entries, entry i for stage i, which is how later code reads
            ' stagePerimeters3d(i).
            If P3.Surfaces3D.Count > 1 Then
                For i As Integer = 0 To currentmodel.StagesList.Count - 1
                    For j As Integer = 1 To P3.Surfaces3D.Count - 1 'skip first surface
                        If P3.Surfaces3D(j).Type = Surface3D.Surface3Dtype.excavation Then
                            stagePerimeters3d.Add(Extract3dSurfaceInnerPerimeterAtStage(P3.Surfaces3D(j), P3.Perimeters3D, i))
                        End If
                    Next
                Next
            End If

            ' Running counter for GetSurfaceTagByIndex. It is incremented only after a surface is
            ' added, so tags follow creation order: the base surface first, then the stage
            ' surfaces.
            Dim newSurfaceTag As Integer = 0
            Dim newSurface As DeepExLink.SurfaceDx
            'creating initial full surface

            'extracting floor elevation
            Dim floorElevation As Double = 0
            ' Floor elevation is the negated Y dimension of the first segment of model perimeter
            ' 0. If that lookup throws, it stays 0, and the offsets derived from it below become
            ' zero.
            Try
                floorElevation = -currentmodel.GetWallPerimeterByIndex(0).GetWallSegmentByIndex(0).Dimension.Y
            Catch ex As Exception
            End Try

            ' Entry j belongs to outline edge j; the stitching loop later pairs it with edge j of
            ' each stage perimeter.
            Dim surfaceTriangleInnerPerimeters As New List(Of List(Of ValriLix.Dtm.sDtmVertexL)) 'list of triangle perimeters to be used as constraints in DTM generation

            Dim stage0 As DeepExLink.StageDx = currentmodel.GetStageByIndex(0)

            ' Without a stage 0 nothing is generated. The surfaces were already cleared, so the
            ' model is left with none.
            If stage0 Is Nothing Then Return

            Dim DTM0_normalized As ValriLix.Dtm.sDtmLite = Nothing

            ' The full-DTM branch needs both the fl_ExportFullDTM switch and at least one point
            ' collection in the model.
            If MOD_3D_Project.Project3D.fl_ExportFullDTM And prj.CurrentModel.PointCollections.Count > 0 Then
                Dim dtminput As ValriLix.Dtm.sDtm = P3.Surfaces3D(0).GetDtm
                Dim myDtm As ValriLix.Dtm.sDtmLite

                Dim myTopopoints As List(Of ValriLix.Entities.sTopoPoint) = prj.CurrentModel.ActivePoints.Points

                Dim extendSection As CalnotoCad.sPolylineType
                ' The stage-0 outline is built from node tags at the perimeter's altitude and
                ' closed. With no stage perimeters there is no outline, and the DTM is exported
                ' without a cut.
                If stagePerimeters3d IsNot Nothing Then
                    If stagePerimeters3d.Count > 0 Then
                        extendSection = GeneratePolylineFromSurfacePerimeter(prj, stagePerimeters3d(0))
                        extendSection.closed = True
                    End If
                End If
                Dim stageSection As CalnotoCad.sPolylineType
                If extendSection IsNot Nothing Then

                    ' The outline is offset by the floor elevation unless that is within 0.00001
                    ' of zero. Example: floorElevation 8 gives calcOffset(8), while 0 keeps the
                    ' outline itself.
                    If Math.Abs(floorElevation) > 0.00001 Then
                        stageSection = extendSection.calcOffset(floorElevation)
                    Else
                        stageSection = extendSection
                    End If
                    stageSection.closed = True
                End If

                ' With an initial surface, the first 3D surface's DTM is used. Otherwise a new DTM
                ' is imported from the model's active topo points and triangulated.
                If P3.InitialSurface IsNot Nothing Then
                    dtminput = P3.Surfaces3D(0).GetDtm
                Else
                    dtminput = New ValriLix.Dtm.sDtm
                    dtminput.importFromTopoPoints(myTopopoints)
                    dtminput.Triangulate()
                End If

                If stageSection IsNot Nothing Then
                    Dim sect0points As List(Of ValriLix.sVector3) = GetVectorListFromPolyline(stageSection)


                    ' Each outline edge splits the DTM, including the closing edge from the last
                    ' point back to the first through Mod. The vertices returned for each edge are
                    ' stored in edge order. Example: four outline points give edges 0-1, 1-2, 2-3
                    ' and 3-0.
                    For i As Integer = 0 To sect0points.Count - 1
                        Dim tv0 As New ValriLix.Dtm.sDtmVertexL With {
                            .x = sect0points(i).x,
                            .y = sect0points(i).y,
                            .Name = "V" & i
                        }

                        Dim tv1 As New ValriLix.Dtm.sDtmVertexL With {
                            .x = sect0points((i + 1) Mod sect0points.Count).x,
                            .y = sect0points((i + 1) Mod sect0points.Count).y,
                            .Name = "V" & i + 1
                        }

                        surfaceTriangleInnerPerimeters.Add(dtminput.SplitByLine(tv0, tv1, True, True, False))
                    Next

                    dtminput.SplitByPolygon(GetVectorListFromPolyline(stageSection), True)
                End If

                ' Two lite DTMs come from the same split DTM. myDtm, with triangles inside the
                ' outline deactivated, becomes the base surface. DTM0_normalized, with only the
                ' inside active, becomes stage 0's excavated surface below.
                myDtm = dtminput.generateDTMlite
                myDtm.normalizeTriangles(True)

                ' Triangles whose centroid lies inside the outline are switched off, leaving the
                ' ground around the excavation.
                If stageSection IsNot Nothing Then SetTriangleActivationInsidePerimeter(myDtm, stageSection, False)

                newSurface = New DeepExLink.SurfaceDx With {
                    .Tag = GetSurfaceTagByIndex(newSurfaceTag),
                    .SurfaceCategory = DeepExLink.SurfaceCategoryDx.Rough,
                    .Terrain = myDtm
                }
                ' Name is kept equal to the tag, as for every surface created here.
                newSurface.Name = newSurface.Tag
                newSurfaceTag += 1
                prj.GlobalProjectDB.AddSurface(newSurface)

                DTM0_normalized = dtminput.generateDTMlite
                DTM0_normalized.normalizeTriangles(True)

                ' Inverse activation of the same outline: only the excavation floor stays active.
                If stageSection IsNot Nothing Then SetTriangleActivationInsidePerimeter(DTM0_normalized, stageSection, True)


            Else
                ' Generator branch. The outer perimeter nodes become topo points and the outer
                ' bound. A base surface is made only when stage 0 has a perimeter with at least
                ' two node tags; otherwise newSurface stays Nothing and the stages get only their
                ' excavated surfaces.
                Dim trigen As New DEEPEX2014.calnotoCad.deepSectionGenerator
                Dim perimeter3d As CalnotoCad.sPolylineType = AddNodesToTriangleGenerator(prj, trigen, initialPerimeter3d)
                trigen.outerBound = perimeter3d
                If stagePerimeters3d.Count > 0 Then
                    If stagePerimeters3d(0).NodeTags.Count > 1 Then

                        ' The topo points added here sit at the offset positions, not at the
                        ' original nodes.
                        Dim stage0perimeter3d As CalnotoCad.sPolylineType = AddNodesWithOffsetToTriangleGenerator(prj, trigen, stagePerimeters3d(0), floorElevation)
                        stage0perimeter3d.closed = True
                        trigen.generateSimpleDTM = True


                        ' GenerateDTM returns an empty DTM instead of Nothing when triangulation
                        ' fails.
                        Dim DTM0triangles As ValriLix.Dtm.sDtmLite = GenerateDTM(trigen, newSurfaceTag)
                        DTM0triangles.normalizeTriangles(True)

                        ' Here each stitching entry holds only the two end points of an edge,
                        ' unlike the full-DTM branch, which stores the vertices returned by the
                        ' split.
                        For i As Integer = 0 To stage0perimeter3d.vertex.Count - 1
                            Dim tv0 As New ValriLix.Dtm.sDtmVertexL With {
                                .x = stage0perimeter3d.vertex(i).x,
                                .y = stage0perimeter3d.vertex(i).y
                            }

                            Dim tv1 As New ValriLix.Dtm.sDtmVertexL With {
                                .x = stage0perimeter3d.vertex((i + 1) Mod stage0perimeter3d.vertex.Count).x,
                                .y = stage0perimeter3d.vertex((i + 1) Mod stage0perimeter3d.vertex.Count).y
                            }

                            surfaceTriangleInnerPerimeters.Add(New List(Of ValriLix.Dtm.sDtmVertexL)({tv0, tv1}))


                        Next


                        ' Triangles inside the stage-0 outline are deactivated, as in the full-DTM
                        ' branch.
                        SetTriangleActivationInsidePerimeter(DTM0triangles, stage0perimeter3d, False)

                        newSurface = New DeepExLink.SurfaceDx With {
                            .Tag = GetSurfaceTagByIndex(newSurfaceTag),
                            .SurfaceCategory = DeepExLink.SurfaceCategoryDx.Rough,
                            .Terrain = DTM0triangles
                        }
                        newSurface.Name = newSurface.Tag
                        newSurfaceTag += 1
                        prj.GlobalProjectDB.AddSurface(newSurface)

                    End If
                End If
            End If


            'exporting stage surfaces

            Dim stageSurfaces As New List(Of DeepExLink.SurfaceDx)

            ' For each stage, stage 0 reuses DTM0_normalized when the full-DTM branch made one.
            ' Every other stage is triangulated from its own perimeter offset by 0.9 times
            ' floorElevation, with an outer bound offset a further 0.1 times floorElevation.
            ' Example: floorElevation 10 puts the breakline at offset 9 and the bound a further 1
            ' out, a total of 10, the same offset used for the stage-0 outline.
            For i As Integer = 0 To currentmodel.StagesList.Count - 1


                If currentmodel.GetStageByIndex(i) IsNot Nothing Then
                    Dim newStageSurface As DeepExLink.SurfaceDx

                    ' Stage 0 takes the inside-active copy of the base DTM as its excavated
                    ' surface, so it matches the base exactly along the cut.
                    If i = 0 And DTM0_normalized IsNot Nothing Then 'stage 0 also uses the excavation perimeter (using alternative existing surface on first stage)
                        newStageSurface = New DeepExLink.SurfaceDx With {
                            .Tag = GetSurfaceTagByIndex(newSurfaceTag),
                            .SurfaceCategory = DeepExLink.SurfaceCategoryDx.Excavated,
                            .Terrain = DTM0_normalized
                        }
                        newStageSurface.Name = newStageSurface.Tag
                    Else 'general case for rest of the stages

                        Dim trigen As New DEEPEX2014.calnotoCad.deepSectionGenerator

                        'adding stage excavation perimeter
                        Dim stagePerimeterPolig As CalnotoCad.sPolylineType 'stage perimeter polyline
                        If stagePerimeters3d.Count > 0 Then


                            ' Reads stagePerimeters3d(i) as stage i's perimeter. If there are no
                            ' stage perimeters, trigen stays empty and GenerateDTM returns
                            ' whatever the triangulator yields, or an empty DTM.
                            stagePerimeterPolig = AddNodesWithOffsetToTriangleGenerator(prj, trigen, stagePerimeters3d(i), floorElevation * 0.9)
                            If stagePerimeterPolig IsNot Nothing Then
                                'this is an important step, because it forces the 1st breakline perimeter to become also
                                'the triangulation outerboundary...
                                'It is needed to generate a full real "wide" surface instead of a "limited" surface that may
                                'be totally omitted if it lies totally within the convex hull of the full perimeter triangulation...
                                trigen.breaklineEntitiesSource.Add(stagePerimeterPolig)
                                ' Bound is the stage polyline offset by another 0.1 times
                                ' floorElevation.
                                trigen.outerBound = stagePerimeterPolig.calcOffset(floorElevation * 0.1)
                                trigen.generateSimpleDTM = True
                            End If
                        End If

                        Dim currentDtm As ValriLix.Dtm.sDtmLite = GenerateDTM(trigen, newSurfaceTag)

                        ' Stitching. For each edge j of this stage's outline, its two end points
                        ' are appended at the stage altitude, followed by copies of the vertices
                        ' stored for edge j. A fan of triangles joins consecutive copies to tv0,
                        ' and one triangle closes tv0, the last appended vertex and tv1. Example:
                        ' tv0 = 10, tv1 = 11 and copies at 12, 13 and 14 give triangles
                        ' (12,13,10), (13,14,10) and (10,14,11).
                        If surfaceTriangleInnerPerimeters.Count > 0 And stagePerimeterPolig IsNot Nothing Then
                            For j As Integer = 0 To stagePerimeterPolig.vertex.Count - 1
                                Dim tv0 As New ValriLix.Dtm.sDtmVertexL With {
                                    .x = stagePerimeterPolig.vertex(j).x,
                                    .y = stagePerimeterPolig.vertex(j).y,
                                    .z = stagePerimeters3d(i).Altitude
                                }
                                ' Vertex ids are their list positions, so triangles can refer to
                                ' vertices by index.
                                tv0.id = currentDtm.vertexList.Count
                                currentDtm.vertexList.Add(tv0)

                                Dim jNext As Integer = (j + 1) Mod stagePerimeterPolig.vertex.Count
                                Dim tv1 As New ValriLix.Dtm.sDtmVertexL With {
                                    .x = stagePerimeterPolig.vertex(jNext).x,
                                    .y = stagePerimeterPolig.vertex(jNext).y,
                                    .z = stagePerimeters3d(i).Altitude
                                }
                                tv1.id = currentDtm.vertexList.Count
                                currentDtm.vertexList.Add(tv1)
                                'add corresponding ext z value

                                Dim outeredgeStart As Object = currentDtm.vertexList.Count
                                ' Edges without a stored entry get no copied vertices, only the
                                ' closing triangle.
                                If j < surfaceTriangleInnerPerimeters.Count Then

                                    For Each vert As ValriLix.Dtm.sDtmVertexL In surfaceTriangleInnerPerimeters(j)
                                        'copy this vertice
                                        Dim vertCpy As ValriLix.Dtm.sDtmVertexL = vert.getClone
                                        ' Copies are appended so the base DTM's own vertex objects
                                        ' are not renumbered.
                                        vertCpy.id = currentDtm.vertexList.Count
                                        currentDtm.vertexList.Add(vertCpy)
                                    Next

                                End If

                                ' Starts one after the first copied vertex, so each triangle joins
                                ' two consecutive copies.
                                For iv As Integer = outeredgeStart + 1 To currentDtm.vertexList.Count - 1

                                    Dim t As New ValriLix.Dtm.sDtmTriangleL With {
                                        .v0 = iv - 1,
                                        .v1 = iv,
                                        .v2 = tv0.id,
                                        .id = currentDtm.triangleList.Count,
                                        .isActive = True
                                    }
                                    currentDtm.triangleList.Add(t)
                                Next

                                Dim t1 As New ValriLix.Dtm.sDtmTriangleL With {
                                .v0 = tv0.id,
                                .v1 = currentDtm.vertexList.Count - 1,
                                .v2 = tv1.id,
                                .id = currentDtm.triangleList.Count,
                                .isActive = True
                                }
                                currentDtm.triangleList.Add(t1)

                            Next


                        End If

                        If stagePerimeterPolig IsNot Nothing Then

                            ' Triangles whose centroid lies outside the offset bound are
                            ' deactivated; those inside stay active.
                            SetTriangleActivationInsidePerimeter(currentDtm, stagePerimeterPolig.calcOffset(floorElevation * 0.1), True)

                        End If

                        currentDtm.normalizeTriangles(True) ' needed to fix wrong DTM zvalues


                        newStageSurface = New DeepExLink.SurfaceDx With {
                                .Tag = GetSurfaceTagByIndex(newSurfaceTag),
                                .SurfaceCategory = DeepExLink.SurfaceCategoryDx.Excavated,
                                .Terrain = currentDtm
                            }

                        newStageSurface.Name = newStageSurface.Tag
                    End If

                    ' stageSurfaces only gets an entry for stages that GetStageByIndex returned,
                    ' in loop order.
                    stageSurfaces.Add(newStageSurface)

                    prj.GlobalProjectDB.AddSurface(newStageSurface)

                    ' Tag counter advances once per stage surface, keeping tags unique.
                    newSurfaceTag += 1
                End If


            Next

            ' Each stage with a generated surface gets the base surface, when one was made, plus
            ' its own excavated surface. The same base SurfaceDx instance is passed to every
            ' stage.
            For i As Integer = 0 To currentmodel.StagesList.Count - 1
                Dim currentStage As DeepExLink.StageDx = currentmodel.StagesList(i)

                If stageSurfaces.Count > i Then
                    If newSurface IsNot Nothing Then currentStage.AddSurface(newSurface)
                    If stageSurfaces(i) IsNot Nothing Then currentStage.AddSurface(stageSurfaces(i))
                End If

            Next

        End Sub

        Public Shared Sub ExportFull3dSurfacesToModel(ByRef prj As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)

        End Sub

        ''' <summary>
        ''' Every vertex gets the perimeter's single Altitude as Z. Unlike
        ''' AddNodesToTriangleGenerator, there is no Nothing check on the node lookup, so every tag
        ''' must resolve to a node.
        ''' </summary>
        Public Shared Function GeneratePolylineFromSurfacePerimeter(ByRef prj As DeepExLink.DeepExProject, ByRef perim As SimpleSurfacePerimeter) As CalnotoCad.sPolylineType
            Dim ret As New CalnotoCad.sPolylineType
            'add perimeter points from node tags
            For i As Integer = 0 To perim.NodeTags.Count - 1

                Dim n As DeepExLink.Vertex = prj.GlobalProjectDB.GetNodeByTag(perim.NodeTags(i))
                Dim nodeTag As String = perim.NodeTags(i)
                Dim add3dVert As New CalnotoCad.sVertexType(n.x, n.y, perim.Altitude)
                ret.addVertex(add3dVert)

            Next
            Return ret
        End Function

        ''' <summary>
        ''' Returns the perimeter as a polyline and also adds one named topo point per resolved node
        ''' to trigen.pointArray. Tags with no matching node are skipped in both.
        ''' </summary>
        Public Shared Function AddNodesToTriangleGenerator(ByRef prj As DeepExLink.DeepExProject, ByRef trigen As DEEPEX2014.calnotoCad.deepSectionGenerator, ByRef perim As SimpleSurfacePerimeter) As CalnotoCad.sPolylineType
            Dim ret As New CalnotoCad.sPolylineType

            For i As Integer = 0 To perim.NodeTags.Count - 1

                Dim n As DeepExLink.Vertex = prj.GlobalProjectDB.GetNodeByTag(perim.NodeTags(i))

                If n IsNot Nothing Then

                    Dim nodeTag As String = perim.NodeTags(i)
                    Dim add3dVert As New CalnotoCad.sVertexType(n.x, n.y, perim.Altitude)
                    Dim addTopoPoint As New CalnotoCad.sTopoPointType With {
                    .name = nodeTag,
                    .position = add3dVert
                }
                    ret.addVertex(add3dVert)
                    trigen.pointArray.Add(addTopoPoint)
                End If
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Builds a polyline from the resolvable nodes, closes and offsets it, then adds topo
        ''' points at the offset positions. The k-th resolved node is paired with offset vertex k,
        ''' which requires calcOffset to keep the vertex count and order. When the offset comes back
        ''' as Nothing, the method returns Nothing and adds no points.
        ''' </summary>
        Public Shared Function AddNodesWithOffsetToTriangleGenerator(ByRef prj As DeepExLink.DeepExProject, ByRef trigen As DEEPEX2014.calnotoCad.deepSectionGenerator, ByRef perim As SimpleSurfacePerimeter, ByVal offs As Double) As CalnotoCad.sPolylineType
            Dim ret As New CalnotoCad.sPolylineType
            For i As Integer = 0 To perim.NodeTags.Count - 1
                Dim n As DeepExLink.Vertex = prj.GlobalProjectDB.GetNodeByTag(perim.NodeTags(i))
                If n IsNot Nothing Then
                    Dim add3dVert As New CalnotoCad.sVertexType(n.x, n.y, perim.Altitude)
                    ret.addVertex(add3dVert)
                End If
            Next
            ret.closed = True
            Dim retOffset As CalnotoCad.sPolylineType = ret.calcOffset(offs)
            If retOffset Is Nothing Then
                Return Nothing
            Else
                retOffset.closed = True
                Dim cCount As Integer = -1
                'add perimeter points from node tags
                For i As Integer = 0 To perim.NodeTags.Count - 1
                    Dim nodeTag As String = perim.NodeTags(i)
                    Dim n As DeepExLink.Vertex = prj.GlobalProjectDB.GetNodeByTag(perim.NodeTags(i))
                    If n IsNot Nothing Then
                        cCount += 1
                        Dim addTopoPoint As New CalnotoCad.sTopoPointType With {
                            .name = nodeTag,
                            .position = New CalnotoCad.sVertexType(retOffset.vertex(cCount).x, retOffset.vertex(cCount).y, perim.Altitude)
                        }
                        trigen.pointArray.Add(addTopoPoint)
                    End If
                Next
                Return retOffset
            End If
        End Function

        ''' <summary>
        ''' Converts the generator to the triangulator's own class, triangulates in-process and
        ''' converts the result back. Any exception, or a Nothing result, yields a new empty
        ''' sDtmLite rather than Nothing.
        ''' </summary>
        Public Shared Function GenerateDTM(ByRef trigen As DEEPEX2014.calnotoCad.deepSectionGenerator, ByVal index As Integer) As ValriLix.Dtm.sDtmLite
            Dim ret As New ValriLix.Dtm.sDtmLite

            Dim dx As New dxSectionTriangulator.CalnotoCadExtras.TriangulatorConnector
            Dim newtirgen As dxSectionTriangulator.CalnotoCadExtras.deepSectionGenerator = sectionTriangulatorDeep.ConvertTrigenClasses(trigen)

            Try
                Dim dtmtri As dxSectionTriangulator.CalnotoCadExtras.sDtmLite = dx.TriangulateUnattended(newtirgen)
                If dtmtri IsNot Nothing Then
                    ret = ConvertDtmToDeepExLinkDtm(dtmtri)
                End If

            Catch ex As Exception

            End Try

            Return ret

        End Function

        ''' <summary>
        ''' Converts between two distinct sDtmLite types by serializing one to XML in a memory
        ''' stream and deserializing the other from it. Data carries over only where both types
        ''' serialize to the same XML names.
        ''' </summary>
        Public Shared Function ConvertDtmToDeepExLinkDtm(ByRef dtmtri As dxSectionTriangulator.CalnotoCadExtras.sDtmLite) As ValriLix.Dtm.sDtmLite
            Dim xml As New System.Xml.Serialization.XmlSerializer(GetType(dxSectionTriangulator.CalnotoCadExtras.sDtmLite))

            Dim m As New System.IO.MemoryStream
            Dim wr As New System.IO.StreamWriter(m)
            xml.Serialize(wr, dtmtri)
            m.Position = 0
            Dim rdxml As New System.Xml.Serialization.XmlSerializer(GetType(ValriLix.Dtm.sDtmLite))
            Dim rdr As New System.IO.StreamReader(m)
            Dim dtmConverted As ValriLix.Dtm.sDtmLite = DirectCast(rdxml.Deserialize(rdr), ValriLix.Dtm.sDtmLite)

            Return dtmConverted
        End Function

        ''' <summary>
        ''' Writes the generator to a .trigen XML file, runs dxSectionTriangulator.exe hidden and
        ''' waits for it to finish, then imports the .dtmtri output. Files left from an earlier run
        ''' with the same index are deleted first, so a stale result is never read. Returns Nothing
        ''' on any failure.
        ''' </summary>
        Private Function GenerateDTMwithFilesObsolete(ByRef trigen As DEEPEX2014.calnotoCad.deepSectionGenerator, ByVal index As Integer) As ValriLix.Dtm.sDtmLite 'obsolete method using files

            Dim docsFolder As String = MOD_DesignSections.GetDeepEXDocumentsFolder()
            ' Example: index 3 gives SURF_03.trigen and the output SURF_03.trigen.dtmtri.
            Dim trigenFile As String = docsFolder + "\" + TemporaryFilesDirectory + "SURF_" & index.ToString("D2") & ".trigen"
            If My.Computer.FileSystem.FileExists(trigenFile) Then My.Computer.FileSystem.DeleteFile(trigenFile)
            If My.Computer.FileSystem.FileExists(trigenFile + ".dtmtri") Then My.Computer.FileSystem.DeleteFile(trigenFile + ".dtmtri")
            Dim DTMsurf0 As New ValriLix.Dtm.sDtmLite
            trigen.exportToXML(trigenFile)

            Dim dxSectionTriangulator As String = ParentDirectory + "3DEEP\dxSectionTriangulator.exe"
            Try

                Dim commandMsg As String = dxSectionTriangulator + " --input " + Chr(34) + trigenFile + Chr(34) + " --output " + Chr(34) + trigenFile + ".dtmtri" + Chr(34)
                Shell(commandMsg, AppWinStyle.Hide, True)
                DTMsurf0 = ValriLix.Dtm.sDtmLite.importFromXML(trigenFile + ".dtmtri")
            Catch ex As Exception
                Beep()
                Return Nothing
            End Try

            Return DTMsurf0

        End Function

        ''' <summary>
        ''' Classifies each triangle by whether its 2D centroid lies inside the polygon. Inside
        ''' triangles get setActive and outside ones the opposite, so every triangle's state is
        ''' overwritten.
        ''' </summary>
        Public Shared Sub SetTriangleActivationInsidePerimeter(ByRef dtm As ValriLix.Dtm.sDtmLite, ByRef perimeter As CalnotoCad.sPolylineType, setActive As Boolean)
            For Each t As ValriLix.Dtm.sDtmTriangleL In dtm.triangleList
                Dim cen As ValriLix.Dtm.sDtmVertexL = t.GetCentroid2D(dtm.vertexList)
                Dim trivert As New CalnotoCad.sVertexType(cen.x, cen.y, 0)
                Dim perimX(perimeter.vertex.Count - 1) As Double
                Dim perimY(perimeter.vertex.Count - 1) As Double
                For i As Integer = 0 To perimeter.vertex.Count - 1
                    perimX(i) = perimeter.vertex(i).x
                    perimY(i) = perimeter.vertex(i).y
                Next
                If ValriLix.Dtm.sDtm.pointInPolygon(perimX, perimY, cen.x, cen.y) Then
                    t.isActive = setActive
                Else
                    t.isActive = Not (setActive)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Additive variant: only triangles inside the polygon change, and outside ones keep their
        ''' state, so several polygons can be applied in turn.
        ''' </summary>
        Public Shared Sub SetTriangleActivationInsidePerimeterAdditive(ByRef dtm As ValriLix.Dtm.sDtmLite, ByRef perimeter As CalnotoCad.sPolylineType, setActive As Boolean)
            For Each t As ValriLix.Dtm.sDtmTriangleL In dtm.triangleList
                Dim cen As ValriLix.Dtm.sDtmVertexL = t.GetCentroid2D(dtm.vertexList)
                Dim trivert As New CalnotoCad.sVertexType(cen.x, cen.y, 0)
                Dim perimX(perimeter.vertex.Count - 1) As Double
                Dim perimY(perimeter.vertex.Count - 1) As Double
                For i As Integer = 0 To perimeter.vertex.Count - 1
                    perimX(i) = perimeter.vertex(i).x
                    perimY(i) = perimeter.vertex(i).y
                Next
                If ValriLix.Dtm.sDtm.pointInPolygon(perimX, perimY, cen.x, cen.y) Then
                    t.isActive = setActive
                End If
            Next
        End Sub

        ''' <summary>
        ''' A list of node tags sharing one altitude. Tags are resolved against GlobalProjectDB, so
        ''' nodes must be exported before these are used.
        ''' </summary>
        Public Class SimpleSurfacePerimeter
            Public NodeTags As List(Of String)
            Public Altitude As Double

            Public Sub New()
                NodeTags = New List(Of String)
            End Sub
        End Class

        ''' <summary>
        ''' Altitude is the first Zuser entry. No tags are added unless the surface uses a perimeter
        ''' and that perimeter index resolves.
        ''' </summary>
        Public Shared Function Extract3dSurfaceOuterPerimeter(ByRef S As Surface3D, ByRef P3 As List(Of Perimeter3D)) As SimpleSurfacePerimeter
            Dim ret As New SimpleSurfacePerimeter

            ret.Altitude = S.Zuser(0)

            If S.UsePerimeter Then
                Dim p As Perimeter3D = Perimeter3D.ReturnFromIndex(P3, S.iPER)
                If p IsNot Nothing Then
                    Dim ptags As List(Of String) = ExtractNodeTagsFromPerimeter3D(p)
                    For Each t As String In ptags
                        ret.NodeTags.Add(t)
                    Next
                End If
            End If

            Return ret

        End Function

        ''' <summary>
        ''' The stage number is clamped to IsActive's upper bound, then again to Zuser's. Example:
        ''' stage 7 with IsActive(0 to 4) and Zuser(0 to 2) reads Zuser(2). Without UserZ the
        ''' altitude is 0.
        ''' </summary>
        Public Shared Function Extract3dSurfaceInnerPerimeterAtStage(ByRef S As Surface3D, ByRef P3 As List(Of Perimeter3D), ByRef MyStageNumber As Integer) As SimpleSurfacePerimeter
            Dim ret As New SimpleSurfacePerimeter
            Dim index As Integer = Math.Min(MyStageNumber, S.IsActive.GetUpperBound(0))

            ret.Altitude = 0

            If S.UserZ Then
                Dim irow As Integer = Math.Min(index, S.Zuser.GetUpperBound(0))
                ret.Altitude = S.Zuser(irow)
            End If

            If S.UsePerimeter Then
                Dim p As Perimeter3D = Perimeter3D.ReturnFromIndex(P3, S.iPER)

                If p IsNot Nothing Then
                    Dim ptags As List(Of String) = ExtractNodeTagsFromPerimeter3D(p)
                    For Each t As String In ptags
                        ret.NodeTags.Add(t)
                    Next
                End If
            End If


            Return ret

        End Function


        ''' <summary>
        ''' Tags are built per point from N1 and IsVAR, the same pair ExportNodesToProject used when
        ''' it tagged plain and variable nodes.
        ''' </summary>
        Public Shared Function ExtractNodeTagsFromPerimeter3D(ByRef P As Perimeter3D) As List(Of String)
            Dim ret As New List(Of String)
            For i As Integer = 0 To P.PTS.Count - 1
                Dim nodeTag As String = GetNodeTag(P.N1(i), P.IsVAR(i))
                ret.Add(nodeTag)
            Next
            Return ret
        End Function

        ''' <summary>
        ''' Converts each bearing plate in P3 and adds it to the model.
        ''' </summary>
        Public Shared Sub ExportBearingPlateTypesToModel(ByRef currentModel As DeepExLink.SiteModelDx, ByRef P3 As Project3D_Deep)
            Dim BearingPlatesList As List(Of MOD_SlopeStabl.BearingPlate) = P3.BearingPlates

            For Each BearingPlate As MOD_SlopeStabl.BearingPlate In BearingPlatesList
                Dim mySupp As DeepExLink.BearingPlateDX = GetBearingPlateTypeDXfromBearingPlate(BearingPlate)
                currentModel.AddBearingPlate(mySupp)

            Next

        End Sub

        ''' <summary>
        ''' Stand-alone footings and the footings of buildings without a base slab are all added as
        ''' FootingsDx, each with its own active stages up to the model's last stage index.
        ''' </summary>
        Public Shared Sub ExportFootingsToModel(ByRef currentModel As DeepExLink.SiteModelDx, ByRef P3 As Project3D_Deep)
            Dim FootingsList As List(Of MOD_Footings.Footing) = P3.Footings

            'foundations as supports
            Dim maxStages As Integer = currentModel.StagesList.Count - 1
            Dim iSupp As Integer = 0
            For Each FT As MOD_Footings.Footing In P3.Footings
                Dim mySupp As DeepExLink.FootingsDx = GetFootingDXfromFooting3D(FT, P3)
                If mySupp IsNot Nothing Then
                    currentModel.AddFooting(mySupp)
                    ' Footings use the one-argument ReturnListOfActiveStages, unlike supports,
                    ' which also pass a flag.
                    currentModel.SetFootingActiveStagesByIndex(mySupp, FT.ReturnListOfActiveStages(maxStages))
                    iSupp += 1
                End If
            Next

            'export building foundations (except for base slab type buildings)
            For Each BL As MOD_Buildings.Building In P3.Buildings
                If BL.UseBaseSlab = False Then
                    For Each FT As MOD_Footings.Footing In BL.Foot

                        Dim mySupp As DeepExLink.FootingsDx = GetFootingDXfromFooting3D(FT, P3)
                        If mySupp IsNot Nothing Then
                            currentModel.AddFooting(mySupp)
                            currentModel.SetFootingActiveStagesByIndex(mySupp, FT.ReturnListOfActiveStages(maxStages))
                            iSupp += 1
                        End If
                    Next
                End If
            Next

        End Sub


        ''' <summary>
        ''' Exports buildings in one of two modes chosen by
        ''' Project3D.fl_ExportBuildingsAsWallSegments: as single-section wall segments appended to
        ''' model perimeter 0, or as BuildingDx objects with perimeters and active stages. Extruded
        ''' structures are always added afterwards as buildings.
        ''' </summary>
        Public Shared Sub ExportBuildingsToModel(ByRef currentModel As DeepExLink.SiteModelDx, ByRef P3 As Project3D_Deep)

            Dim maxStages As Integer = currentModel.StagesList.Count - 1
            If Project3D.fl_ExportBuildingsAsWallSegments Then
                ' Relies on at least one exported wall perimeter; building segments are mixed into
                ' perimeter 0 with the real wall segments.
                Dim globalWP As DeepExLink.WallPerimeterDx = currentModel.GetWallPerimeterByIndex(0)

                Dim iWL As Integer = 0 'buildings counter
                For Each BL As MOD_Buildings.Building In P3.Buildings
                    'the complete house (for base shape nothing can be specified to make other parts than the whole house walls)
                    Dim newWhole As New DeepExLink.WallSegmentDx With {
                        .Tag = String.Format("BUILD_{0:000}", iWL),
                        .Dimension = New Vertex(BL.Xwidth, BL.Ywidth, BL.GetBuildingHeight),
                        .useSingleSection = True
                    }
                    newWhole.Transform.Position = BL.GetBaseNode
                    ' In this mode the azimuth goes into Rotation.X; the BuildingDx mode puts it
                    ' into Rotation.Z.
                    newWhole.Transform.Rotation.X = BL.GetAzimuth

                    globalWP.AddSegment(newWhole)

                    iWL += 1
                Next
            Else
                Dim indexB As Integer = 0
                For Each y As MOD_Buildings.Building In P3.Buildings
                    Dim newBuildingDx As New DeepExLink.BuildingDx With {
                        .BuildingType = y.BuildingType,
                        .Name = y.Name,
                        .Tag = String.Format("BUILD_{0:000}", indexB),
                        .Dimension = New Vertex(y.Xwidth, y.Ywidth, y.GetBuildingHeight)
                    }
                    newBuildingDx.Transform.Position = y.GetBaseNode
                    ' The reference Z is moved up by the building height from the base node.
                    newBuildingDx.Transform.Position.Z += y.GetBuildingHeight
                    Dim Perimeter As List(Of Vertex) = y.GeneratePerimeterNodes(True)
                    newBuildingDx.Transform.Rotation.Z = y.GetAzimuth()
                    ' The perimeter is stored rotated by the negative of Rotation.Z. Example:
                    ' azimuth 30 rotates every perimeter node by -30.
                    newBuildingDx.AddPerimeterByVertexList(RotateVertexList(Perimeter, -newBuildingDx.Transform.Rotation.Z))
                    currentModel.AddBuilding(newBuildingDx)
                    currentModel.SetBuildingActiveStagesByIndex(newBuildingDx, y.ReturnListOfActiveStages(maxStages))
                    indexB += 1
                Next
            End If

            'Export extruded structures from soil model -> buildings (but these buildings have no floors)
            ExportExtrudedStructuresToModel(currentModel, P3)

        End Sub

        ''' <summary>
        ''' Graphs are reset and rebuilt on every export, and none are added when the 3D frame is
        ''' not calculated. For each wale and each stage result, one GraphDx is made with 12 axes,
        ''' the position along the wale plus 11 result axes, tagged GRAPH_&lt;wale
        ''' tag&gt;_STAGE_&lt;i&gt; and placed at the model wale's transform.
        ''' </summary>
        Public Shared Sub ExportResultsToModel(ByRef currentProject As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)

            currentProject.CurrentModel.ResetResultGraphs()
            If P3.Frame3DisCalculated = False Then Return

            Dim nWaleSegments As Integer = P3.WaleSegments.Count - 1
            For iW As Integer = 0 To nWaleSegments
                Dim WaleSegment As MOD_Wales3D.WaleSegment = P3.WaleSegments(iW)
                Dim WL As MOD_Wales3D.WaleSegment.WalerBeamResults = WaleSegment.MyWaler
                ' A wale with no stage results ends the whole method, so wales listed after it get
                ' no graphs either.
                If WL.RES Is Nothing Then Return
                ' The model wale is looked up under the same tag; a wale missing from the model
                ' gets no graphs.
                Dim waleDx As DeepExLink.WaleSegmentDx = currentProject.CurrentModel.GetWaleSegmentByTag(WaleSegment.Tag)
                If waleDx Is Nothing Then Continue For
                For i As Integer = 0 To WL.RES.Length - 1
                    Dim WLR As MOD_Wales3D.WaleSegment.WalerBeamStageResults = WL.RES(i)
                    Dim res As New DeepExLink.GraphDx With {
                        .MainAxisIndex = 0,
                        .Tag = $"GRAPH_{WaleSegment.Tag}_STAGE_{i}",
                        .StageIndex = i,
                        .ParentTag = WaleSegment.Tag
                    }
                    ' Position is cloned, so moving the graph does not move the wale.
                    res.Transform.Position = waleDx.Transform.Position.Clone
                    res.Transform.Rotation = waleDx.Transform.Rotation

                    Dim L As New DeepExLink.GraphAxisDx With {
                        .Name = "Position along Wale",
                        .UnitName = Project3D.GeneralInfo.UnitL,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.X,
                        .hasUniqueValues = True,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.L
                    }
                    ' The position axis takes one array. Axes flagged hasBeforeAfterValues take
                    ' two (the I/J or L/R pair); the check axes take one.
                    L.SetValues(WL.l)
                    res.Axes.Add(L)

                    Dim W As New DeepExLink.GraphAxisDx With {
                        .Name = "Line load",
                        .UnitName = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL,
                        .hasBeforeAfterValues = True,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.W
                    }
                    W.SetValues(WLR.wi, WLR.wj)
                    res.Axes.Add(W)

                    Dim QL As New DeepExLink.GraphAxisDx With {
                        .Name = "Point load",
                        .UnitName = Project3D.GeneralInfo.UnitF,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.QL
                    }
                    QL.SetValues(WLR.QL)
                    res.Axes.Add(QL)

                    Dim M As New DeepExLink.GraphAxisDx With {
                        .Name = "Moment",
                        .UnitName = Project3D.GeneralInfo.UnitM,
                        .hasBeforeAfterValues = True,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.M
                    }
                    M.SetValues(WLR.MI, WLR.MJ)
                    res.Axes.Add(M)

                    Dim V As New DeepExLink.GraphAxisDx With {
                        .Name = "Shear",
                        .UnitName = Project3D.GeneralInfo.UnitF,
                        .hasBeforeAfterValues = True,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.V
                    }
                    V.SetValues(WLR.VI, WLR.VJ)
                    res.Axes.Add(V)

                    Dim P As New DeepExLink.GraphAxisDx With {
                        .Name = "Axial load",
                        .UnitName = Project3D.GeneralInfo.UnitF,
                        .hasBeforeAfterValues = True,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.P
                    }

                    P.SetValues(WLR.PI, WLR.PJ)
                    res.Axes.Add(P)


                    Dim DY As New DeepExLink.GraphAxisDx With {
                        .Name = "Deflection",
                        .UnitName = Project3D.GeneralInfo.UnitD,
                        .hasBeforeAfterValues = True,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.DY
                    }

                    DY.SetValues(WLR.DYI, WLR.DYJ)
                    res.Axes.Add(DY)

                    Dim MCAP As New DeepExLink.GraphAxisDx With {
                            .Name = "Mcap",
                            .UnitName = Project3D.GeneralInfo.UnitM,
                            .hasBeforeAfterValues = True,
                            .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                            .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                            .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.Mcap
                        }
                    MCAP.SetValues(WLR.McapL, WLR.McapR)
                    res.Axes.Add(MCAP)

                    Dim VCAP As New DeepExLink.GraphAxisDx With {
                        .Name = "Vcap",
                        .UnitName = Project3D.GeneralInfo.UnitF,
                        .hasBeforeAfterValues = True,
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.Vcap
                    }
                    VCAP.SetValues(WLR.VcapL, WLR.VcapR)
                    res.Axes.Add(VCAP)

                    Dim STRCHK As New DeepExLink.GraphAxisDx With {
                        .Name = "Stress check",
                        .UnitName = " ",
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.StrChk
                    }
                    STRCHK.SetValues(WLR.StressCheck)
                    res.Axes.Add(STRCHK)
                    Dim STRCHKm As New DeepExLink.GraphAxisDx With {
                        .Name = "Stress check M",
                        .UnitName = " ",
                        .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y,
                        .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal,
                        .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.StrChkM
                    }
                    STRCHKm.SetValues(WLR.StressCheckM)
                    res.Axes.Add(STRCHKm)

                    Dim STRCHKv As New DeepExLink.GraphAxisDx With {.Name = "Stress check V", .UnitName = " ", .Direction = DeepExLink.GraphAxisDx.GraphAxisDirectionType.Y, .Style = DeepExLink.GraphAxisDx.GraphAxisStyle.Orthogonal, .GraphType = DeepExLink.GraphDx.GraphAxisDefinitions.WalesResults.StrChkV}
                    Dim D As New List(Of Double())
                    D.Add(WLR.StressCheckV)
                    STRCHKv.SetValues(WLR.StressCheckV)
                    res.Axes.Add(STRCHKv)

                    ' Each stage's graph is added separately; StageIndex ties it to model stage i.
                    currentProject.CurrentModel.AddResultsGraph(res)

                Next
            Next
        End Sub

        ''' <summary>
        ''' Tunnels are reset and rebuilt. Each utility network becomes a TunnelNetworkDx, each of
        ''' its line segments a TunnelLineDx, and each point on a line a TunnelNodeDx holding its
        ''' extracted sections.
        ''' </summary>
        Public Shared Sub ExportTunnelsToModel(ByRef currentProject As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)
            currentProject.CurrentModel.ResetTunnels()

            For i As Integer = 0 To P3.UtilityNetworks.Count - 1
                Dim network As MOD_UtilityLines.UtilityNetwork = P3.UtilityNetworks(i)
                Dim dxtunnelNetwork As New DeepExLink.TunnelNetworkDx With {
                    .Name = network.NAME,
                    .Tag = network.TAG
                }

                'tunnel a new line with items as vertices
                For j As Integer = 0 To network.Items.Count - 1
                    Dim line As MOD_UtilityLines.ItemLineSegment = network.Items(j)
                    Dim tunnelLine As New DeepExLink.TunnelLineDx With {
                        .Name = line.NAME,
                        .Tag = line.TAG
                    }

                    'adding extracted sections as tunnelNodes
                    For k As Integer = 0 To line.Items.Count - 1
                        Dim node As MOD_UtilityLines.ItemLinePoint = line.Items(k)
                        tunnelLine.tunnelNodes.Add(ExtractTunnelSections(node))

                    Next
                    dxtunnelNetwork.TunnelLines.Add(tunnelLine)
                Next

                ' Runs after all lines are added, so the whole network is in place when the
                ' position reference is set.
                dxtunnelNetwork.SetPositionReference()
                currentProject.CurrentModel.AddTunnelNetwork(dxtunnelNetwork)
            Next
        End Sub

        ''' <summary>
        ''' Each extracted section keeps one outer polyline and any number of inner cut polylines,
        ''' all converted vertex by vertex into 3D coordinates.
        ''' </summary>
        Public Shared Function ExtractTunnelSections(currentNode As MOD_UtilityLines.ItemLinePoint) As DeepExLink.TunnelNodeDx

            Dim ret As New DeepExLink.TunnelNodeDx
            ret.Position = NodeClToVertexDX(currentNode.N1)
            For sectionIndex As Integer = 0 To currentNode.Sections.Count - 1
                Dim SECT As MOD_Tunnels.SectionForExtraction = currentNode.Sections(sectionIndex)

                'extracting outer perimeter section
                Dim TpointSec As New DeepExLink.TunnelExtractedSection
                Dim outerSq As New DeepExLink.Polyline3D
                For Each P As MOD_RC_Slab.Node3D In SECT.outer.PER.PT
                    outerSq.AddVertex(Node3DToVertexDX(P))
                Next
                TpointSec.OuterPerimeter = outerSq

                For Each sectCut As MOD_Tunnels.ExtractionPerimeter In SECT.Cuts

                    Dim innerSq As New DeepExLink.Polyline3D
                    For Each P As MOD_RC_Slab.Node3D In sectCut.PER.PT
                        innerSq.AddVertex(Node3DToVertexDX(P))
                    Next

                    TpointSec.InnerPerimeters.Add(innerSq)
                Next
                ret.extractedSectionList.Add(TpointSec)
            Next
            Return ret
        End Function

        ''' <summary>
        ''' Soil types are added first with tags SOIL_LAYER_&lt;index&gt;, because boring layers
        ''' refer to soils by that tag built from LayerIndx. Borings and their layers both start at
        ''' index 1, so entry 0 of P3.Borings and of each MyLayers list is not exported.
        ''' </summary>
        Public Shared Sub ExportBoringsToModel(ByRef currentProject As DeepExLink.DeepExProject, ByRef P3 As Project3D_Deep)

            For i As Integer = 0 To P3.Soils.Count - 1
                Dim currentSoil As MODsoils.Soil = P3.Soils(i)

                Dim currentSoilTypeDx As New DeepExLink.SoilTypeDx With {
                    .Name = currentSoil.Name,
                    .Tag = String.Format("SOIL_LAYER_{0}", i),
                    .Type = currentSoil.SoilType,
                    .Color = ColorTranslator.ToHtml(currentSoil.Color)
                }
                currentProject.CurrentModel.AddSoil(currentSoilTypeDx)
            Next

            currentProject.CurrentModel.ResetBorings()
            For i As Integer = 1 To P3.Borings.Count - 1
                Dim currentConcentratedBoring As MOD_BoringClass.Boring = P3.Borings(i)
                'overview
                Dim newBoring As New DeepExLink.BoringDx With {
                    .Name = currentConcentratedBoring.Name,
                    .Tag = $"BORING_{i}"
                }
                ' Boring position is its X, Y and Z; each layer's Distance is taken from its EL.
                newBoring.Transform.Position = New Vertex(currentConcentratedBoring.X, currentConcentratedBoring.Y, currentConcentratedBoring.Z)

                For j As Integer = 1 To currentConcentratedBoring.MyLayers.Count - 1
                    Dim currentLayer As MOD_BoringClass.SoilLayer = currentConcentratedBoring.MyLayers(j)
                    Dim newSoilLayer As New DeepExLink.BoringDx.BoringLayerItemDx With {
                        .SoilTag = $"SOIL_LAYER_{currentLayer.LayerIndx}",
                        .Distance = currentLayer.EL
                    }
                    newBoring.Layers.Add(newSoilLayer)
                Next

                'spt
                If currentConcentratedBoring.SPTindex > P3.SPT_Records.Count - 1 Then
                    currentConcentratedBoring.SPTindex = -1
                End If
                If currentConcentratedBoring.SPTindex > -1 Then
                    Dim currentSPT As MOD_SPT.SPT_Record = P3.SPT_Records(currentConcentratedBoring.SPTindex)

                    Dim NewSptRecord As New DeepExLink.SptRecordDx With {
                        .Name = currentSPT.Name,
                        .OperatorName = currentSPT.MyOperator,
                        .CompanyName = currentSPT.MyCompany,
                        .WaterElevation = currentSPT.WaterEL,
                        .Efficiency = currentSPT.nEfficiency,
                        .TopElevation = currentSPT.TopEL
                    }

                    For j As Integer = 0 To currentSPT.DP.Length - 1
                        Dim currentDP As MOD_SPT.SPT_Point = currentSPT.DP(j)
                        Dim newSPTpoint As New DeepExLink.SptPointDx With {
                            .Z = currentDP.Z,
                            .SptN = currentDP.SPT,
                            .Spt1 = currentDP.SPT1,
                            .Spt2 = currentDP.SPT2,
                            .Spt3 = currentDP.SPT3,
                            .RQD = currentDP.RQD
                        }
                        NewSptRecord.SptData.Add(newSPTpoint)

                    Next

                    ' A boring without a valid SPT index keeps its default Spt value.
                    newBoring.Spt = NewSptRecord
                End If

                currentProject.CurrentModel.AddBoring(newBoring)
            Next
        End Sub

        ''' <summary>
        ''' Returns new vertices and leaves the input list untouched; the rotation itself is done by
        ''' sVertexType.rotateDeg.
        ''' </summary>
        Public Shared Function RotateVertexList(ByRef inList As List(Of Vertex), ByVal angleDeg As Double) As List(Of Vertex)
            Dim ret As New List(Of Vertex)
            For Each ver As Vertex In inList
                Dim tmpPnt As New CalnotoCad.sVertexType(ver.x, ver.y, ver.z)
                tmpPnt.rotateDeg(angleDeg)
                Dim newver As New Vertex(tmpPnt.x, tmpPnt.y, tmpPnt.z)
                ret.Add(newver)
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Extruded structures become BuildingDx entries tagged EXTSTR_000, EXTSTR_001 and so on.
        ''' Radius fills both plan dimensions, and with Rotation.Z fixed at 0 the perimeter nodes
        ''' are stored as generated.
        ''' </summary>
        Public Shared Sub ExportExtrudedStructuresToModel(ByRef currentModel As DeepExLink.SiteModelDx, ByRef P3 As Project3D_Deep)

            Dim maxStages As Integer = currentModel.StagesList.Count - 1

            'building as extruded structures
            Dim indexB As Integer = 0

            For Each y As MOD_ExtrudedStructure.ExtrudedStructure In P3.ExtrudedStructures
                Dim newBuildingDx As New DeepExLink.BuildingDx With {
                    .BuildingType = y.BuildingType,
                    .Name = y.Name,
                    .Tag = String.Format("EXTSTR_{0:000}", indexB),
                    .Dimension = New Vertex(y.Radius, y.Radius, y.ReturnHeight)
                }
                ' Placed at the average location in plan and the base elevation, then raised by
                ' the structure's height.
                newBuildingDx.Transform.Position = New Vertex With {.x = y.AveLocation.X, .y = y.AveLocation.Y, .z = y.BaseEL}
                newBuildingDx.Transform.Position.Z += y.ReturnHeight()
                Dim Perimeter As List(Of Vertex) = y.GeneratePerimeterNodes(True)
                newBuildingDx.Transform.Rotation.Z = 0
                newBuildingDx.AddPerimeterByVertexList(Perimeter)
                currentModel.AddBuilding(newBuildingDx)
                currentModel.SetBuildingActiveStagesByIndex(newBuildingDx, y.ReturnListOfActiveStages(maxStages))
                indexB += 1
            Next

        End Sub

        ''' <summary>
        ''' Derives a lagging panel for a wall. Thickness comes from the lagging kind (timber,
        ''' concrete or steel). Length is one of three depths computed per wall type class, chosen
        ''' by LagPosition. Position is measured from a start point at the origin. Returns Nothing
        ''' when LagType is -1.
        ''' </summary>
        Public Shared Function GetLagging(ByRef W As MOD_Walls.Wall, ByRef P3 As Project3D_Deep) As DeepExLink.LaggingTypeDx
            Dim wBeam As New CalnotoCad.encapSteelBeam(W.Beam)
            Dim wallStartPnt As New CalnotoCad.sVertexType
            Dim beamFlangeThick As Double = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(wBeam.thisBeam.D)
            Dim beamMinWebThick As Double = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(wBeam.thisBeam.tf)
            Dim lagDepth As Double = W.S 'Back side total wall dimension (rear)
            Dim lagInnerPoint As New CalnotoCad.sVertexType
            Dim lagThick As Double
            ' Default kept only when LagPosition matches none of the cases below: W.S minus three
            ' times the converted tw.
            Dim lagDisp As Double = lagDepth - cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(wBeam.thisBeam.tw) * 3
            Select Case W.LagType
                Case -1
                    Return Nothing
                Case Is = 0 'timber lagging
                    Dim tl As MOD_Lagging.TimberLagging = P3.TimberLaggingSections(W.LagIndex_Timber)
                    lagThick = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(tl.Thick)
                Case Is = 1 'concrete lagging
                    Dim cl As MOD_Lagging.ConcreteLagging
                    ' A negative concrete index falls back to the first concrete lagging section.
                    If W.LagIndex_Conc < 0 Then
                        cl = P3.ConcreteLaggingSections(0)
                    Else
                        cl = P3.ConcreteLaggingSections(W.LagIndex_Conc)
                    End If

                    lagThick = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(cl.MySlab.H)

                Case Is = 2 'steel lagging
                    lagThick = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(W.Lag_SteelT)

            End Select

            Dim WaleRLCLdepth As Double = W.S 'beam and wale relative distance from the TOS
            Dim WaleLCLdepth As Double = W.S 'beam centerline depth
            Dim waleFOStdepth As Double = W.S 'front side depth
            ' Three scaled flange thicknesses, set to 0 for concrete lagging (LagType 1).
            Dim sacrificeSurf As Double = 3 * W.Beam.tf * Project3D.GeneralInfo.ConvDX

            If W.LagType = 1 Then sacrificeSurf = 0
            WaleRLCLdepth = WaleRLCLdepth - sacrificeSurf
            ' Each wall type class moves the centreline and front depths differently. Example for
            ' class 1 with W.S 2.0, scaled bf 0.3, scaled tw 0.01 and sacrificeSurf 0.06:
            ' WaleRLCLdepth = 1.94, WaleLCLdepth = 2.0 - (0.3 - 0.06) = 1.76 and waleFOStdepth =
            ' 1.99.
            Select Case W.WallTypeClassIndex
                Case Is = 1 'soldier beam pile
                    WaleLCLdepth -= (W.Beam.bf * Project3D.GeneralInfo.ConvDX) - sacrificeSurf 'WEB cl depth - cl web in the center of beam (moved towards center)
                    waleFOStdepth -= (W.Beam.tw * Project3D.GeneralInfo.ConvDX) 'front side web surface
                Case Is = 4 ' cantil
                    WaleLCLdepth -= ((W.Beam.bf + W.ChannelOffset) * Project3D.GeneralInfo.ConvDX) - sacrificeSurf 'CANTIL cl depth - cl web in the center of beam (moved towards center)
                    waleFOStdepth -= (W.Beam.tw * Project3D.GeneralInfo.ConvDX) 'front side web surface
                Case 3, 2 'Tangent secant pile
                    WaleLCLdepth -= sacrificeSurf
                    waleFOStdepth -= W.Beam.D * Project3D.GeneralInfo.ConvDX
                Case 33 'Diaphragm wall
                    WaleLCLdepth -= sacrificeSurf
                    waleFOStdepth -= W.W
                Case 42 'Nails
                    WaleLCLdepth -= sacrificeSurf
                    waleFOStdepth -= W.W

                Case 0 'Sheet pile 
                    WaleLCLdepth -= sacrificeSurf
                    waleFOStdepth -= W.Diaphragm(0).Bf * Project3D.GeneralInfo.ConvDX
                Case 40 'Jet grouting
                    WaleLCLdepth -= sacrificeSurf
                    waleFOStdepth -= W.W

                Case 6 'shotcrete 
                    WaleLCLdepth -= sacrificeSurf
                    waleFOStdepth -= W.W

            End Select

            'defining lagging elevation for svg and DXF positioning
            Select Case W.LagPosition
                ' BehindFlange and FrontFlange both take the reduced total depth; BehindWebMin and
                ' BackFlange both take the centreline depth.
                Case Is = MOD_Walls.Wall.WallLaggingLocation.BehindFlange
                    lagDisp = WaleRLCLdepth
                Case Is = MOD_Walls.Wall.WallLaggingLocation.BehindWebMin
                    lagDisp = WaleLCLdepth
                Case Is = MOD_Walls.Wall.WallLaggingLocation.BehindWebMax
                    lagDisp = waleFOStdepth

                Case Is = MOD_Walls.Wall.WallLaggingLocation.BackFlange
                    lagDisp = WaleLCLdepth

                Case Is = MOD_Walls.Wall.WallLaggingLocation.FrontFlange
                    lagDisp = WaleRLCLdepth
            End Select
            ' y is half the difference between the total depth and the chosen length. Example: W.S
            ' 2.0 and lagDisp 1.76 give 0.12.
            lagInnerPoint.y = wallStartPnt.y + (lagDepth - lagDisp) / 2
            ' beamFlangeThick holds the converted D of the beam, so isWider compares the wall
            ' width with the beam depth.
            Dim isWider As Boolean = W.W > beamFlangeThick

            Dim bpos As Double


            ' bpos is the beam face reference and is only read by the wider-pile adjustment below.
            Select Case W.LagPosition
                Case Is = MOD_Walls.Wall.WallLaggingLocation.BehindFlange
                    If isWider And Not (W.WallTypeClassIndex = 1 Or W.WallTypeClassIndex = 2 Or W.WallTypeClassIndex = 4 Or W.WallTypeClassIndex = 43 Or W.WallTypeClassIndex = 5) Then
                        ' Piles wider than the beam, other than the listed classes, put the
                        ' lagging against the pile edge at half the wall width instead of the beam
                        ' face.
                        lagInnerPoint.x = wallStartPnt.x - W.W / 2 - (lagThick / 2)
                        bpos = wallStartPnt.x - (W.W / 2)
                    Else
                        bpos = wallStartPnt.x - (beamFlangeThick / 2) - (lagThick / 2)
                        lagInnerPoint.x = wallStartPnt.x - (beamFlangeThick / 2) - (lagThick / 2)
                    End If
                Case Is = MOD_Walls.Wall.WallLaggingLocation.BehindWebMin
                    bpos = wallStartPnt.x - (beamFlangeThick / 2) + beamMinWebThick + lagThick
                    lagInnerPoint.x = wallStartPnt.x - (beamFlangeThick / 2) + beamMinWebThick + (lagThick / 2)

                Case Is = MOD_Walls.Wall.WallLaggingLocation.BehindWebMax
                    bpos = wallStartPnt.x
                    lagInnerPoint.x = wallStartPnt.x

                Case Is = MOD_Walls.Wall.WallLaggingLocation.BackFlange
                    bpos = wallStartPnt.x + (beamFlangeThick / 2) - beamMinWebThick - lagThick
                    lagInnerPoint.x = wallStartPnt.x + (beamFlangeThick / 2) - beamMinWebThick - (lagThick / 2)


                Case Is = MOD_Walls.Wall.WallLaggingLocation.FrontFlange
                    If isWider And Not (W.WallTypeClassIndex = 1 Or W.WallTypeClassIndex = 2 Or W.WallTypeClassIndex = 4 Or W.WallTypeClassIndex = 5) Then
                        lagInnerPoint.x = wallStartPnt.x + W.W / 2 + (lagThick / 2)
                        bpos = wallStartPnt.x + W.W / 2
                    Else
                        bpos = wallStartPnt.x + (beamFlangeThick / 2) + (lagThick / 2)
                        lagInnerPoint.x = wallStartPnt.x + (beamFlangeThick / 2) + (lagThick / 2)
                    End If

            End Select


            ' For piles wider than the beam (except class 1), y is recomputed as W.W minus
            ' sqrt((W.W/2)^2 + beamDeltaY^2). Example: W.W 0.6 and beamDeltaY 0.2 give sqrt(0.13)
            ' = 0.3606 and y = 0.2394. FrontFlange keeps the earlier y.
            If isWider And Not (W.WallTypeClassIndex = 1) Then 'special adjustment for wider piles
                Dim beamDeltaY As Double = Math.Abs(bpos - wallStartPnt.x)
                Dim alfaPntAngle As Double = Math.Sqrt((W.W / 2) ^ 2 + beamDeltaY ^ 2)
                If Math.Abs(W.LagPosition) <> MOD_Walls.Wall.WallLaggingLocation.FrontFlange Then
                    lagInnerPoint.y = wallStartPnt.y + W.W - alfaPntAngle
                End If
            End If

            ' Computed x and y are swapped when building the transform, and z is raised by 0.05.
            Dim trans As New DeepExLink.TransformDx With {
            .Position = New Vertex(lagInnerPoint.y, lagInnerPoint.x, lagInnerPoint.z + 0.05)
        }

            Dim newLag As New DeepExLink.LaggingTypeDx With {
        .Type = W.LagType,
        .Length = lagDisp,
        .Thickness = lagThick,
        .Transform = trans
        }

            Return newLag
        End Function


        ''' <summary>
        ''' Builds the template list for a wall by WallType. The main template holds the concrete,
        ''' beams, rebars, sheets and lagging of that wall type, placed around a reference point at
        ''' the pile centre; secant walls add a second template for the alternate pile. Unknown wall
        ''' types still get an empty template with the wall's dimensions.
        ''' </summary>
        Public Shared Function GenerateFullWallTemplate(ByRef W As MOD_Walls.Wall, ByRef P3 As Project3D_Deep) As List(Of DeepExLink.WallTemplateDx)
            Dim wraplist As New List(Of DeepExLink.WallTemplateDx)
            Dim Wclass As WallTypeClass = GetWallTypeClass(W)
            Dim wallWidth As Double = W.W

            Select Case W.WallType
                Case 0 'soldiers pile
                    Dim newWraper As New DeepExLink.WallTemplateDx

                    Dim canHaveDefiniteConcrete As Boolean = True 'turned to false for all timber/steel soldier beams

                    If Wclass.UsesTimberMAT Then canHaveDefiniteConcrete = False
                    If Wclass.UsesSteelMAT Then
                        If wallWidth <= W.Beam.D * MyI.ConvDX Then canHaveDefiniteConcrete = False 'only for concrete piles (negligible width control, displacement piles)
                    End If

                    ' A soldier pile gets a round concrete body of the wall width unless it uses
                    ' timber, or a steel beam at least as wide as the wall. Example: width 0.6
                    ' with a scaled beam depth of 0.3 keeps the concrete; width 0.3 drops it.
                    If canHaveDefiniteConcrete Then
                        Dim myConcrete As DeepExLink.ConcreteTypeDx = GetConcreteFromCircular(wallWidth)
                        myConcrete.Tag = "_SP"
                        myConcrete.Transform.Position = New Vertex With {
                            .x = myConcrete.H / 2,
                            .y = myConcrete.H / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(myConcrete)
                    End If

                    Dim listb As List(Of DeepExLink.BeamTypeDx) = GetBeamsFromWallSection(W, Wclass)
                    For Each beam As DeepExLink.BeamTypeDx In listb
                        ' Beams and rebars are shifted by half the wall width in X and Y, the same
                        ' point as ReferencePoint, so they sit at the pile centre.
                        beam.Transform.Position += New Vertex With {
                            .x = wallWidth / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(beam)
                    Next

                    For Each rebar As DeepExLink.RebarCollectionDx In GenerateRebarItemsDXfromWall(W, Wclass, P3)
                        rebar.Transform.Position += New Vertex With {
                            .x = wallWidth / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(rebar)
                    Next

                    Dim newLagging As DeepExLink.LaggingTypeDx = GetLagging(W, P3)
                    If newLagging IsNot Nothing Then
                        ' Lagging is shifted only in X and is marked secondary.
                        newLagging.Transform.Position += New Vertex With {
                        .x = wallWidth / 2,
                        .y = 0,
                        .z = 0
                        }

                        newLagging.IsSecondary = True

                        newWraper.Components.AddComponent(newLagging)
                    End If

                    ' Template length along the wall is the spacing W.S and its depth is the wall
                    ' width.
                    newWraper.Dimension.X = W.S
                    newWraper.Dimension.Y = wallWidth
                    newWraper.ReferencePoint = New Vertex With {
                    .x = wallWidth / 2,
                    .y = wallWidth / 2
                    }
                    wraplist.Add(newWraper)

                Case 1 'sheet pile
                    Dim newWraper As New DeepExLink.WallTemplateDx
                    For Each sheet As DeepExLink.SheetTypeDx In AddSheetFromWallSection(W, Wclass)
                        newWraper.Components.AddComponent(sheet)
                    Next
                    ' Sheet piles set AlternateIsFlipped, and their length along the wall is the
                    ' converted sheet width b instead of W.S.
                    newWraper.AlternateIsFlipped = True
                    newWraper.Dimension.X = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(W.Sheet.b)
                    newWraper.Dimension.Y = wallWidth
                    wraplist.Add(newWraper)

                Case 2 'secant continuous pile

                    Dim newWraper As New DeepExLink.WallTemplateDx
                    Dim myConcrete As DeepExLink.ConcreteTypeDx = GetConcreteFromCircular(wallWidth)
                    myConcrete.Tag = "_SE"
                    myConcrete.Transform.Position = New Vertex With {
                        .x = myConcrete.H / 2,
                        .y = myConcrete.H / 2,
                        .z = 0
                    }
                    newWraper.Components.AddComponent(myConcrete)

                    Dim listb As List(Of DeepExLink.BeamTypeDx) = GetBeamsFromWallSection(W, Wclass)
                    For Each beam As DeepExLink.BeamTypeDx In listb
                        beam.Transform.Position += New Vertex With {
                            .x = wallWidth / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(beam)
                    Next

                    For Each rebar As DeepExLink.RebarCollectionDx In GenerateRebarItemsDXfromWall(W, Wclass, P3)
                        rebar.Transform.Position += New Vertex With {
                            .x = wallWidth / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(rebar)
                    Next

                    newWraper.Dimension.X = wallWidth
                    newWraper.Dimension.Y = wallWidth
                    newWraper.ReferencePoint = New Vertex With {
                    .x = wallWidth / 2,
                    .y = wallWidth / 2
                    }
                    wraplist.Add(newWraper)

                    Dim wrapperEmptyPile As New DeepExLink.WallTemplateDx
                    Dim myConcrete2 As DeepExLink.ConcreteTypeDx
                    ' The alternate pile has its own diameter only when Secant_EmptyPile_Different
                    ' is set.
                    If W.Secant_EmptyPile_Different Then
                        myConcrete2 = GetConcreteFromCircular(W.Secant_EmptyPile_Size)
                    Else
                        myConcrete2 = GetConcreteFromCircular(wallWidth)
                    End If
                    Dim newOffset As Double = (W.S - wallWidth)
                    myConcrete2.Tag = "_SE2"
                    myConcrete2.Transform.Position = New Vertex With {
                    .x = myConcrete2.H / 2,
                    .y = myConcrete2.H / 2,
                    .z = 0
                    }
                    myConcrete2.IsSecondary = True
                    ' The alternate template is a square of that pile's diameter, centred through
                    ' its ReferencePoint.
                    wrapperEmptyPile.Dimension.X = myConcrete2.H
                    wrapperEmptyPile.Dimension.Y = myConcrete2.H
                    wrapperEmptyPile.Components.AddComponent(myConcrete2)
                    wrapperEmptyPile.ReferencePoint = New Vertex With {
                    .x = myConcrete2.H / 2,
                    .y = myConcrete2.H / 2
                    }
                    wraplist.Add(wrapperEmptyPile)

                Case 3 'Tangent pile
                    Dim newWraper As New DeepExLink.WallTemplateDx

                    Dim myConcrete As DeepExLink.ConcreteTypeDx = GetConcreteFromCircular(W.W)
                    myConcrete.Tag = "_TP"
                    myConcrete.Transform.Position = New Vertex With {
                        .x = myConcrete.H / 2,
                        .y = myConcrete.H / 2,
                        .z = 0
                    }

                    newWraper.Components.AddComponent(myConcrete)

                    If W.UsePileOffset Then
                        ' The pile offset is stored on the template for alternate items, not
                        ' applied to the components.
                        newWraper.AlternateUsesOffset = True
                        newWraper.AlternateOffset = W.PileOffset
                    End If

                    For Each rebar As DeepExLink.RebarCollectionDx In GenerateRebarItemsDXfromWall(W, Wclass, P3)
                        rebar.Transform.Position += New Vertex With {
                            .x = wallWidth / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(rebar)
                    Next

                    Dim listb As List(Of DeepExLink.BeamTypeDx) = GetBeamsFromWallSection(W, Wclass)
                    For Each beam As DeepExLink.BeamTypeDx In listb
                        beam.Transform.Position += New Vertex With {
                            .x = wallWidth / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(beam)
                    Next

                    newWraper.Dimension.X = W.S
                    newWraper.Dimension.Y = wallWidth
                    newWraper.ReferencePoint = New Vertex With {
                    .x = wallWidth / 2,
                    .y = wallWidth / 2
                    }
                    wraplist.Add(newWraper)

                Case 4 'Diaphragm wall
                    Dim newWraper As New DeepExLink.WallTemplateDx

                    Dim myConcrete As DeepExLink.ConcreteTypeDx = DeepEXConcSectionToHoloConcSection(W.Diaphragm(0))
                    ' The diaphragm body uses the first concrete section; rebars are centred at
                    ' half of W.S and half of the width.
                    myConcrete.Tag = "_DW"
                    newWraper.Components.AddComponent(myConcrete)

                    For Each rebar As DeepExLink.RebarCollectionDx In GenerateRebarItemsDXfromWall(W, Wclass, P3)
                        rebar.Transform.Position += New Vertex With {
                            .x = W.S / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(rebar)
                    Next

                    newWraper.Dimension.X = W.S
                    newWraper.Dimension.Y = wallWidth
                    wraplist.Add(newWraper)


                Case 5 'Combined tangent pile - sheetPile

                    Dim newWraper As New DeepExLink.WallTemplateDx
                    ' Rectangular concrete of W.W by W.S, marked secondary like its rebars; only
                    ' the beams stay primary.
                    Dim myConcrete As DeepExLink.ConcreteTypeDx = AddConcreteFromRect(W.W, W.S)
                    myConcrete.Tag = "_TC"
                    myConcrete.IsSecondary = True
                    newWraper.Components.AddComponent(myConcrete)

                    For Each rebar As DeepExLink.RebarCollectionDx In GenerateRebarItemsDXfromWall(W, Wclass, P3)
                        rebar.Transform.Position += New Vertex With {
                            .x = W.S / 2,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        rebar.IsSecondary = True
                        newWraper.Components.AddComponent(rebar)
                    Next

                    Dim listb As List(Of DeepExLink.BeamTypeDx) = GetBeamsFromWallSection(W, Wclass)
                    For Each beam As DeepExLink.BeamTypeDx In listb
                        beam.Transform.Position += New Vertex With {
                            .x = 0,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        newWraper.Components.AddComponent(beam)
                    Next

                    newWraper.Dimension.X = W.S
                    newWraper.Dimension.Y = wallWidth
                    wraplist.Add(newWraper)

                ' Puntal pile: beams are centred in Y, then two ribs are laid beside the beam.
                ' beamWidth is the Bf of the last beam listed, or 0 when there are none.
                Case 8 'puntal pile
                    Dim newWraper As New DeepExLink.WallTemplateDx

                    Dim listb As List(Of DeepExLink.BeamTypeDx) = GetBeamsFromWallSection(W, Wclass)
                    Dim beamWidth As Double
                    For Each beam As DeepExLink.BeamTypeDx In listb
                        beam.Transform.Position += New Vertex With {
                            .x = 0,
                            .y = wallWidth / 2,
                            .z = 0
                        }
                        Dim bh As BeamTypeDx = beam
                        beamWidth = bh.GetSection.Bf
                        newWraper.Components.AddComponent(beam)
                    Next


                    Dim restW As Double = W.S - wallWidth ' rest of the wall -> to be distributed among components
                    For Each puntalRibSection As DeepExLink.SheetTypeDx In AddSheetFromWallSection(W, Wclass) 'first rib
                        Dim h As DeepExLink.SheetTypeDx = puntalRibSection
                        restW -= h.b
                        ' restW is W.S minus the wall width, reduced by each first-rib width, and
                        ' both ribs shift by a quarter of it. Example: W.S 2.0, width 0.5, rib b
                        ' 0.4 and beam Bf 0.3 give restW 1.1, the first rib at x = 0.425 and the
                        ' second at 0.825.
                        puntalRibSection.Transform.Position += New Vertex((beamWidth / 2) + (restW / 4), (-wallWidth / 2) + h.h / 2, 0)
                        newWraper.Components.AddComponent(puntalRibSection)
                    Next

                    For Each puntalRibSection As DeepExLink.SheetTypeDx In AddSheetFromWallSection(W, Wclass) 'second rib
                        Dim h As DeepExLink.SheetTypeDx = puntalRibSection
                        puntalRibSection.Transform.Position += New Vertex((beamWidth / 2) + h.b + (restW / 4), (-wallWidth / 2) + h.h / 2, 0)
                        newWraper.Components.AddComponent(puntalRibSection)
                    Next

                    newWraper.Dimension.X = W.S
                    newWraper.Dimension.Y = wallWidth
                    wraplist.Add(newWraper)

                Case Else 'unaddressed or deleted wall types
                    Dim newWraper As New DeepExLink.WallTemplateDx
                    newWraper.Dimension.X = W.S
                    newWraper.Dimension.Y = wallWidth
                    wraplist.Add(newWraper)

            End Select

            Return wraplist

        End Function

        ''' <summary>
        ''' Looks up the class in the global WallTypeClasses by the wall's class index.
        ''' </summary>
        Public Shared Function GetWallTypeClass(ByRef W As MOD_Walls.Wall) As WallTypeClass
            Dim Wclass As WallTypeClass = WallTypeClasses(W.WallTypeClassIndex)
            Return Wclass
        End Function


        ''' <summary>
        ''' One template holding every component list of the wall (concretes, beams, rebars, sheets)
        ''' without the per-type offsets used by GenerateFullWallTemplate.
        ''' </summary>
        Public Shared Function GenerateMainWallTemplateItemDX(ByRef P3 As Project3D_Deep, ByRef W As MOD_Walls.Wall, ByRef Wclass As WallTypeClass, Optional ItemOrder As Integer = 0) As DeepExLink.WallTemplateDx

            Dim MAINwalltemplate As New DeepExLink.WallTemplateDx

            MAINwalltemplate.Components.ComponentList.Clear() 'a new wall template item will always have just one main item

            'concrete types (basically defined geometries)
            For Each concrete As DeepExLink.FlexibleComponentDx In AddConcreteTypesFromWallSection(W, Wclass)
                'fix to overcome limited Catia options
                If TryCast(concrete, DeepExLink.ConcreteTypeDx).Type = ConcreteTypeDx.ConcreteShapeType.Roundpile Then
                    ' The items come from a List(Of ConcreteTypeDx), so TryCast always succeeds;
                    ' round piles start at the scaled beam depth.
                    concrete.DistanceFromStart = W.Beam.D * MyI.ConvDX
                End If

                MAINwalltemplate.Components.AddComponent(concrete)
            Next

            'steel sections (as partial sections here...)
            For Each beam As DeepExLink.BeamTypeDx In GetBeamsFromWallSection(W, Wclass)
                MAINwalltemplate.Components.AddComponent(beam)
            Next

            'rebar sections
            For Each rebar As DeepExLink.RebarCollectionDx In GenerateRebarItemsDXfromWall(W, Wclass, P3)
                MAINwalltemplate.Components.AddComponent(rebar)
            Next

            'sheet sections
            For Each sheet As DeepExLink.SheetTypeDx In AddSheetFromWallSection(W, Wclass)
                MAINwalltemplate.Components.AddComponent(sheet)
            Next

            Return MAINwalltemplate
        End Function

        ''' <summary>
        ''' Converts sheet pile data to a SheetTypeDx and, for Z and U shapes, also draws the closed
        ''' outline with interlocks at both ends, built from offset and extended construction lines.
        ''' A-shapes and any other shape get no outline, so HasPolyline keeps its default.
        ''' </summary>
        Public Shared Function GetSheetPile(ByRef thisSheetPile As SheetPile, ByRef insertPnt As CalnotoCad.sVertexType) As DeepExLink.SheetTypeDx
            Dim thiseNTRY As CalnotoCad.sPolylineType
            Dim h As Double = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(thisSheetPile.h)  'in DEEPEX units
            Dim b As Double = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(thisSheetPile.b)
            Dim Alpha As Double = thisSheetPile.Alpha
            Dim tf As Double = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(thisSheetPile.Tf)
            Dim tw As Double = cl_HololensExporterDeep.DeepExLinkUtils.convDXtoBig(thisSheetPile.Tw)

            Dim T As New DeepExLink.SheetTypeDx
            T.Alpha = Alpha
            T.b = b
            T.Designation = thisSheetPile.Designation
            T.h = h
            T.Shape = thisSheetPile.Shape
            T.Tf = tf
            T.Tw = tw
            T.Interlock = thisSheetPile.Interlock

            Dim sPoint As CalnotoCad.sVertexType
            Dim ePoint As CalnotoCad.sVertexType

            ' Interlock sizes are fixed constants picked by getUnitSystem, 1 versus any other
            ' value; the U branch replaces them with its own pair.
            Dim scaling As Integer = cl_HololensExporterDeep.DeepExLinkUtils.getUnitSystem()
            Dim interDepth As Double
            Dim interWidth As Double

            If scaling = 1 Then
                interDepth = 0.283
                interWidth = 0.083333333333
            Else
                interDepth = 0.0862584
                interWidth = 0.0254
            End If

            Select Case thisSheetPile.Shape
                Case Is = "Z"
                    Dim pw As New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + b / 2, 0)
                    Dim Lpr, LNpr, lcut, A2cut, A1cut As CalnotoCad.sLineType
                    Dim DEFLATE_X As Double = 1
                    sPoint = New CalnotoCad.sVertexType(insertPnt.x + h / 2, insertPnt.y)
                    ePoint = New CalnotoCad.sVertexType(insertPnt.x - h / 2, insertPnt.y + b)
                    LNpr = New CalnotoCad.sLineType(sPoint.x, sPoint.y + b / 2, sPoint.x, sPoint.y)
                    Lpr = New CalnotoCad.sLineType(ePoint.x, ePoint.y - b / 2, ePoint.x, ePoint.y)
                    A1cut = New CalnotoCad.sLineType(sPoint.x, sPoint.y + interDepth, ePoint.x, sPoint.y + interDepth)
                    A2cut = New CalnotoCad.sLineType(sPoint.x, ePoint.y - interDepth, ePoint.x, ePoint.y - interDepth)
                    ' The cut line runs through pw at angle -Alpha and reaches h each way; its
                    ' offsets by -0.5 and -1.5 times tw bound the sloped part of the Z outline.
                    lcut = New CalnotoCad.sLineType(pw.themA_deg(-Alpha, h), pw.themA_deg(-180 - Alpha, h))
                    Dim Lc2 As CalnotoCad.sLineType = lcut.calcOffset(-tw * 1.5)
                    Dim Lc1 As CalnotoCad.sLineType = lcut.calcOffset(-tw * 0.5)
                    Dim Lf As CalnotoCad.sLineType = Lpr.calcOffset(tf)
                    Dim Ln As CalnotoCad.sLineType = LNpr.calcOffset(tf)

                    Dim Lex As CalnotoCad.sLineType = Lpr.calcExtendtoMeetLines(A2cut, Lc1)
                    Dim Lnx As CalnotoCad.sLineType = LNpr.calcExtendtoMeetLines(Lc2, A1cut)

                    Dim Lfx As CalnotoCad.sLineType = Lf.calcExtendtoMeetLines(A2cut, Lc2)
                    Dim lNfx As CalnotoCad.sLineType = Ln.calcExtendtoMeetLines(A1cut, Lc1)

                    Dim hp1, hp2 As CalnotoCad.sVertexType
                    Dim pm1 As CalnotoCad.sVertexType = Lex.vertex(0)
                    Dim pm2 As CalnotoCad.sVertexType = Lfx.vertex(0)

                    hp1 = Lnx.vertex(1)
                    hp2 = lNfx.vertex(0)

                    ' The start interlock polyline becomes the outline; flange end points and the
                    ' end interlock's vertices are then appended in order before it is closed.
                    Dim interpiece As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock(thisSheetPile.Interlock + "_START", sPoint, hp1, hp2, interWidth * DEFLATE_X * -1, interWidth)
                    Dim endPiece As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock(thisSheetPile.Interlock + "_END", ePoint, pm1, pm2, interWidth * DEFLATE_X, interWidth)
                    interpiece.addVertex(lNfx.vertex(1))
                    interpiece.addVertex(Lex.vertex(1))
                    interpiece.addVertexArray(endPiece.vertex)
                    interpiece.addVertex(Lfx.vertex(1))
                    interpiece.addVertex(Lnx.vertex(0))
                    interpiece.closed = True

                    thiseNTRY = interpiece

                Case Is = "U"
                    Dim pw As New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y, 0)
                    Dim Lfex, Lnfex, Ainex, L0, Aoutex As CalnotoCad.sLineType
                    Dim interdepth_tw As Double
                    Dim DEFLATE_X As Double
                    If scaling = 1 Then
                        interdepth_tw = 0.08
                        interWidth = 0.083333333333
                    Else
                        interdepth_tw = 0.024384
                        interWidth = 0.0254
                    End If

                    ' In the U branch the interlock depth becomes tw itself, so the start and end
                    ' points sit tw inside the width b.
                    interDepth = tw
                    DEFLATE_X = 1

                    sPoint = New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + interDepth)
                    ePoint = New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + b - interDepth)
                    L0 = New CalnotoCad.sLineType(insertPnt.x, insertPnt.y, insertPnt.x, insertPnt.y + b)
                    Lfex = New CalnotoCad.sLineType(insertPnt.x - h / 2, insertPnt.y, insertPnt.x - h / 2, insertPnt.y + b)
                    Aoutex = New CalnotoCad.sLineType(insertPnt.x - interdepth_tw, insertPnt.y, insertPnt.x - interdepth_tw, insertPnt.y + b)
                    Ainex = New CalnotoCad.sLineType(sPoint, sPoint.themA_deg(-Alpha, h))
                    Lnfex = New CalnotoCad.sLineType(ePoint, ePoint.themA_deg(-180 + Alpha, h))

                    Dim Lw As CalnotoCad.sLineType = Lfex.calcOffset(tw)
                    Dim Linn As CalnotoCad.sLineType = Ainex.calcExtendtoMeetLines(Lfex, Aoutex)
                    Dim Lext As CalnotoCad.sLineType = Lnfex.calcExtendtoMeetLines(Lfex, Aoutex)

                    Dim In1 As CalnotoCad.sLineType = Ainex.calcOffset(tf * DEFLATE_X)
                    Dim Ex1 As CalnotoCad.sLineType = Lnfex.calcOffset(-tf * DEFLATE_X)
                    Dim Lneed As CalnotoCad.sLineType = Lfex.calcExtendtoMeetLines(Ainex, Lnfex)

                    '#secondary lines
                    Dim Ln2 As CalnotoCad.sLineType = Lw.calcextendtoMeetLines(In1, Ex1)
                    Dim Lf2 As CalnotoCad.sLineType = In1.calcextendtoMeetLines(Lw, Aoutex)
                    Dim Le2 As CalnotoCad.sLineType = Ex1.calcextendtoMeetLines(Lw, Aoutex)

                    Dim pA As CalnotoCad.sVertexType = Lext.vertex(1)
                    Dim pK As CalnotoCad.sVertexType = Le2.vertex(1)
                    Dim pN As CalnotoCad.sVertexType = Linn.vertex(1)
                    Dim pO As CalnotoCad.sVertexType = Lf2.vertex(1)
                    Dim dhupiece As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock("DHU_START", pw, pN, pO, interWidth * DEFLATE_X, interWidth)
                    dhupiece.reverse()

                    Dim endpiece As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock("DHU_END", New CalnotoCad.sVertexType(pw.x, pw.y + b), pA, pK, -interWidth * DEFLATE_X, interWidth)

                    dhupiece.addVertex(Lneed.vertex(0))
                    dhupiece.addVertex(Lneed.vertex(1))
                    dhupiece.addVertexArray(endpiece.vertex)
                    dhupiece.addVertex(Ln2.vertex(1))
                    dhupiece.addVertex(Ln2.vertex(0))
                    dhupiece.closed = True

                    thiseNTRY = dhupiece

                Case Is = "A"
                    thiseNTRY = Nothing

                Case Else

            End Select


            If thiseNTRY IsNot Nothing Then
                Dim pLine As New DeepExLink.Polyline3D
                'convert DEEP polyline to Hololens polyline
                For Each v As CalnotoCad.sPolylineVertexType In thiseNTRY.vertex
                    Dim newVertex As New DeepExLink.PolylineVertexDx With {
                        .x = v.x,
                        .y = v.y,
                        .z = v.bulge
                    }
                    ' Bulge is stored both in z and through SetBulge, so arcs survive the
                    ' conversion.
                    newVertex.SetBulge(v.bulge)
                    pLine.AddVertex(newVertex)
                Next
                pLine.isClosed = True

                T.HasPolyline = True
                T.CustomGeneratorLine = pLine

            End If

            Return T
        End Function


        ''' <summary>
        ''' Steel-beam walls give one beam, or two mirrored beams at ±HPOS for double channels.
        ''' Walls with rebar material add any steel beams embedded in their concrete sections.
        ''' Example: bf 0.2, ChannelOffset 0.1 and ConvDX 1 place the beams at x = ±0.15.
        ''' </summary>
        Public Shared Function GetBeamsFromWallSection(ByRef W As MOD_Walls.Wall, ByRef Wclass As WallTypeClass) As List(Of DeepExLink.BeamTypeDx)
            Dim DT As New List(Of DeepExLink.BeamTypeDx)

            If Wclass.UsesSteelBeam Then
                'wall beam
                Dim sectionTag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetBeamSectionTag(W.Tag, 3) 'defined as in wall Catia routine

                If Wclass.IsDoubleSteelChannel() = False Then
                    Dim newBeamSection As DeepExLink.BeamTypeDx = DeepEXBeamToHoloBeam(W.Beam)
                    newBeamSection.SectionTag = sectionTag
                    DT.Add(newBeamSection)
                Else
                    ' HPOS uses bf, or D for beam type 1, plus ChannelOffset except for WallType
                    ' 8, halved and scaled.
                    Dim HPOS As Double = W.Beam.bf
                    If W.Beam.Type = 1 Then HPOS = W.Beam.D
                    If W.WallType <> 8 Then
                        HPOS += W.ChannelOffset
                    End If
                    HPOS *= 0.5 * MyI.ConvDX

                    Dim beamPos As DeepExLink.BeamTypeDx = DeepEXBeamToHoloBeam(W.Beam)
                    beamPos.Transform.Position.X = HPOS
                    beamPos.SectionTag = sectionTag
                    DT.Add(beamPos)

                    Dim beamNeg As DeepExLink.BeamTypeDx = DeepEXBeamToHoloBeam(W.Beam)
                    beamNeg.Transform.Position.X = -HPOS
                    beamNeg.SectionTag = sectionTag
                    DT.Add(beamNeg)

                End If
            End If

            If Wclass.UsesRebarMAT Then
                ' Every concrete section of the wall is scanned, not only the first.
                For I As Integer = 0 To W.Diaphragm.GetUpperBound(0)
                    Dim beams As New List(Of DeepExLink.BeamTypeDx)
                    beams = DeepEXconcSectionToHoloBeamDXlist(W.Diaphragm(I))
                    If beams.Count > 0 Then DT.AddRange(beams)
                Next
            End If

            Return DT
        End Function

        ''' <summary>
        ''' Returns the concrete bodies used by GenerateMainWallTemplateItemDX. Secant and tangent
        ''' walls get two piles, the second shifted along the wall. Example secant: W.S 1.2 and pile
        ''' H 0.8 put the second pile at x = (1.2 - 0.8)/2 + 0.8 = 1.0.
        ''' </summary>
        Public Shared Function AddConcreteTypesFromWallSection(ByRef W As MOD_Walls.Wall, ByRef Wclass As WallTypeClass) As List(Of DeepExLink.ConcreteTypeDx)
            Dim L As New List(Of DeepExLink.ConcreteTypeDx)
            Select Case W.WallType
                Case 0 'soldier concrete sections
                    Dim myConcrete As DeepExLink.ConcreteTypeDx = GetConcreteFromWallSectionSoldierPile(W, Wclass)
                    If myConcrete IsNot Nothing Then
                        myConcrete.Tag = "_SP"
                        myConcrete.Transform.Position = New Vertex(myConcrete.H / 2, myConcrete.H / 2, 0)
                        L.Add(myConcrete)
                    End If

                Case 2 'secant cut piles
                    'WS2:
                    Dim myConcrete As DeepExLink.ConcreteTypeDx = GetConcreteFromCircular(W.W)
                    myConcrete.Tag = "_SE"
                    myConcrete.Transform.Position = New Vertex(myConcrete.H / 2, myConcrete.H / 2, 0)
                    L.Add(myConcrete)

                    'WS3:
                    Dim myConcrete2 As DeepExLink.ConcreteTypeDx
                    If W.Secant_EmptyPile_Different Then
                        myConcrete2 = GetConcreteFromCircular(W.Secant_EmptyPile_Size)
                    Else
                        myConcrete2 = GetConcreteFromCircular(W.W)
                    End If

                    myConcrete2.Tag = "_SE2"
                    myConcrete2.Transform.Position = New Vertex((W.S - myConcrete.H) / 2 + myConcrete.H, myConcrete.H / 2, 0)
                    L.Add(myConcrete2)

                Case 3 'Tangent pile
                    Dim wrapperTP1 As DeepExLink.ConcreteTypeDx = GetConcreteFromCircular(W.W)
                    wrapperTP1.Tag = "_TP"
                    wrapperTP1.Transform.Position = New Vertex(wrapperTP1.H / 2, wrapperTP1.H / 2, 0)
                    L.Add(wrapperTP1)

                    Dim wrapperTP2 As DeepExLink.ConcreteTypeDx = GetConcreteFromCircular(W.W)
                    wrapperTP2.Tag = "_TP2"
                    Dim PoffsetY As Double = 0
                    If W.UsePileOffset Then PoffsetY = W.PileOffset
                    ' The second tangent pile sits one spacing further along and is shifted in Y
                    ' by PileOffset when UsePileOffset is set.
                    wrapperTP2.Transform.Position = New Vertex(W.S + wrapperTP1.H / 2, wrapperTP1.H / 2 + PoffsetY, 0)
                    L.Add(wrapperTP2)

                Case 4 'Diaphragm wall
                    Dim myConcrete As DeepExLink.ConcreteTypeDx = DeepEXConcSectionToHoloConcSection(W.Diaphragm(0))
                    myConcrete.Tag = "_DW"
                    L.Add(myConcrete)

                Case 5 'Combined tangent pile - sheetPile
                    Dim myDefiniteConcrete As DeepExLink.ConcreteTypeDx = AddConcreteFromRect(W.W, W.S)
                    myDefiniteConcrete.Tag = "_TC"
                    L.Add(myDefiniteConcrete)

            End Select
            Return L
        End Function

        ''' <summary>
        ''' Returns Nothing for timber, and for steel beams unless the wall, rounded to 3 decimals,
        ''' is wider than the rounded scaled beam depth; otherwise a round pile of diameter W.W.
        ''' Rounding makes nearly equal values compare as equal.
        ''' </summary>
        Public Shared Function GetConcreteFromWallSectionSoldierPile(ByRef W As MOD_Walls.Wall, ByRef Wclass As WallTypeClass) As DeepExLink.ConcreteTypeDx
            If Wclass.UsesTimberMAT Then Return Nothing
            Dim WWw As Double = W.W
            If Wclass.UsesSteelMAT Then
                If Math.Round(W.W, 3) > Math.Round(W.Beam.D * MyI.ConvDX, 3) Then
                Else
                    Return Nothing
                End If
            End If
            Dim ret As New DeepExLink.ConcreteTypeDx
            ret.Type = ConcreteTypeDx.ConcreteShapeType.Roundpile
            ret.H = WWw
            Return ret
        End Function

        ''' <summary>
        ''' Generates a list of Rebars using the first material of type rebar found in the wall
        ''' </summary>
        ''' <param name="W"></param>
        ''' <param name="Wclass"></param>
        ''' <param name="P3"></param>
        ''' <returns></returns>
        Public Shared Function GenerateRebarItemsDXfromWall(ByRef W As MOD_Walls.Wall, ByRef Wclass As WallTypeClass, ByRef P3 As Project3D_Deep) As List(Of DeepExLink.RebarCollectionDx)
            Dim rebarList As New List(Of DeepExLink.RebarCollectionDx)
            ' Rebars come only from Diaphragm(0). The collection joins the result only when the
            ' positioned-rebar list is not Nothing; shear rebars are added to that same object
            ' afterwards, so they show in the returned list too.
            If Wclass.UsesRebarMAT Then
                Dim rebarCollection As New DeepExLink.RebarCollectionDx

                'define the rebars as generated by concrete detailing section - only for first rebar item
                Dim myRebarList As List(Of DeepExLink.RebarPositionedDx) = GenerateRebarItemsDXfromConcreteSection(W.Diaphragm(0), P3)
                If myRebarList IsNot Nothing Then
                    rebarCollection.RebarItems.AddRange(myRebarList)
                    rebarList.Add(rebarCollection)
                End If


                Dim myShearRebarList As List(Of DeepExLink.RebarShearPositionedDx) = GenerateShearRebarItemsDXfromConcreteSection(W.Diaphragm(0))
                If myShearRebarList IsNot Nothing Then rebarCollection.RebarShearItems.AddRange(myShearRebarList)

            End If

            Return rebarList
        End Function

        Public Shared Function GenerateShearRebarItemsDXfromConcreteSection(ByRef C As MOD_ConcreteSections.ConcreteSection) As List(Of DeepExLink.RebarShearPositionedDx)
            Dim MYRESULT As New List(Of DeepExLink.RebarShearPositionedDx)

            Return MYRESULT
        End Function


        ''' <summary>
        ''' Builds a detailed section from C with fixed option arguments and reads back its
        ''' positioned rebars, scaling coordinates and diameter by ConvDX. A missing or empty rebar
        ''' array gives an empty list, never Nothing.
        ''' </summary>
        Public Shared Function GenerateRebarItemsDXfromConcreteSection(ByRef C As MOD_ConcreteSections.ConcreteSection, ByRef P3 As Project3D_Deep) As List(Of DeepExLink.RebarPositionedDx)
            Dim MYRESULT As New List(Of DeepExLink.RebarPositionedDx)
            Dim declaredConcrete As New MOD_ConcreteDetailSection.ConcreteDetailedSection
            declaredConcrete.SetFromConcreteSection(C, 0, True, False, False, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
            If declaredConcrete.MyRB Is Nothing Then Return MYRESULT
            If declaredConcrete.MyRB.GetUpperBound(0) < 0 Then Return MYRESULT
            For I As Integer = 0 To declaredConcrete.MyRB.GetUpperBound(0)
                Dim rbe As New DeepExLink.RebarPositionedDx
                rbe.Position.X = declaredConcrete.MyRB(I).X * MyI.ConvDX
                rbe.Position.Y = declaredConcrete.MyRB(I).Y * MyI.ConvDX
                rbe.Diameter = declaredConcrete.MyRB(I).RB.D * MyI.ConvDX
                rbe.Designation = declaredConcrete.MyRB(I).RB.Name

                MYRESULT.Add(rbe)
            Next
            Return MYRESULT
        End Function


        ''' <summary>
        ''' Combined and plain sheet pile classes both give one sheet drawn at the origin; other
        ''' classes give an empty list.
        ''' </summary>
        Public Shared Function AddSheetFromWallSection(ByRef W As MOD_Walls.Wall, ByRef Wclass As WallTypeClass) As List(Of DeepExLink.SheetTypeDx)
            Dim sheetList As New List(Of DeepExLink.SheetTypeDx)
            If Wclass.IsCombinedSheetPileWall Then
                Dim sheet As DeepExLink.SheetTypeDx = New DeepExLink.SheetTypeDx
                sheet = GetSheetPile(W.Sheet, New CalnotoCad.sVertexType(0, 0, 0))
                sheetList.Add(sheet)
            ElseIf Wclass.IsSheetPile Then
                Dim sheet As DeepExLink.SheetTypeDx = New DeepExLink.SheetTypeDx
                sheet = GetSheetPile(W.Sheet, New CalnotoCad.sVertexType(0, 0, 0))
                sheetList.Add(sheet)
            End If

            Return sheetList
        End Function

        ''' <summary>
        ''' Only type, name and rotation are copied. Dimensions live in the BeamSectionDx entries
        ''' from DeepEXBeamToHoloBeamSection, reached through a SectionTag the caller sets.
        ''' </summary>
        Public Shared Function DeepEXBeamToHoloBeam(ByRef S As MOD_SteelBeams.SteelBeam) As DeepExLink.BeamTypeDx
            Dim B As New DeepExLink.BeamTypeDx
            B.Type = S.Type
            B.Name = S.Name
            B.Transform.Rotation.Z = S.Rotation
            Return B
        End Function


        ''' <summary>
        ''' All dimensions are scaled by MyI.ConvDX; no tag is set, so callers must assign one.
        ''' </summary>
        Public Shared Function DeepEXBeamToHoloBeamSection(ByRef S As MOD_SteelBeams.SteelBeam) As DeepExLink.BeamSectionDx
            Dim B As New DeepExLink.BeamSectionDx
            B.H = S.D * MyI.ConvDX
            B.Bf = S.bf * MyI.ConvDX
            B.Tf = S.tf * MyI.ConvDX
            B.Tp = S.tP * MyI.ConvDX
            B.Tw = S.tw * MyI.ConvDX
            B.Type = S.Type

            Return B
        End Function
        ''' <summary>
        ''' Embedded beams take their x and y from the concrete section as they stand, without
        ''' ConvDX scaling.
        ''' </summary>
        Public Shared Function DeepEXconcSectionToHoloBeamDXlist(ByRef C As MOD_ConcreteSections.ConcreteSection) As List(Of DeepExLink.BeamTypeDx)
            Dim MYRESULT As New List(Of DeepExLink.BeamTypeDx)

            If Not C.HasSteelBeams Then Return MYRESULT
            If C.SteelBMS.Count > 0 Then
                For i As Integer = 0 To C.SteelBMS.Count - 1
                    Dim bm As DeepExLink.BeamTypeDx = DeepEXBeamToHoloBeam(C.SteelBMS(i).BM)
                    bm.Transform.Position.X = C.SteelBMS(i).x
                    bm.Transform.Position.Y = C.SteelBMS(i).y
                    bm.Transform.Rotation.Z = C.SteelBMS(i).BM.Rotation
                    MYRESULT.Add(bm)
                Next
            End If

            Return MYRESULT
        End Function


        Public Shared Function GetConcreteFromCircular(ByRef DIAM As Double) As DeepExLink.ConcreteTypeDx
            Dim conc As New DeepExLink.ConcreteTypeDx
            conc.Type = ConcreteTypeDx.ConcreteShapeType.Roundpile
            conc.H = DIAM
            Return conc
        End Function

        ''' <summary>
        ''' H is the first argument and Bf the second, so AddConcreteFromRect(W.W, W.S) gives H =
        ''' W.W and Bf = W.S.
        ''' </summary>
        Public Shared Function AddConcreteFromRect(ByRef H As Double, ByRef Width As Double) As DeepExLink.ConcreteTypeDx
            Dim conc As New DeepExLink.ConcreteTypeDx
            conc.Type = ConcreteTypeDx.ConcreteShapeType.Rectpile
            conc.H = H
            conc.Bf = Width
            Return conc
        End Function


        ''' <summary>
        ''' Dimensions are converted with convDXtoBig; Type is copied as it stands.
        ''' </summary>
        Public Shared Function DeepEXConcSectionToHoloConcSection(ByRef C As MOD_ConcreteSections.ConcreteSection) As DeepExLink.ConcreteTypeDx

            Dim newConcType As New DeepExLink.ConcreteTypeDx With {
                .Type = C.Type,
                .Tf = convDXtoBig(C.Tf),
                .Bf = convDXtoBig(C.Bf),
                .H = convDXtoBig(C.H),
                .Dinside = convDXtoBig(C.Dinside),
                .Tw = convDXtoBig(C.Tw)
            }

            Return newConcType
        End Function

        ''' <summary>
        ''' Resolves the strut's end nodes and builds a support only when exactly two are found.
        ''' Start and end can be moved onto wales, which sets their elevation and a horizontal cut
        ''' angle against the wale. The support then gets either a hydraulic component chain
        ''' (StrutSectionType 1) or a single linear beam, both tied to the strut section by
        ''' SP_Index.
        ''' </summary>
        Public Shared Function GetSupportDXfromStrut3D(ByRef S As MOD_Struts3D.Strut3DD, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales3D.WaleSegment), ByRef P3 As Project3D_Deep) As DeepExLink.SupportDx

            Dim newsupportDx As New DeepExLink.SupportDx
            Dim startPos As New DeepExLink.Vertex
            Dim endPos As New DeepExLink.Vertex


            Dim defaultHeight As Double = 1
            Dim defaultDepth As Double = 0.5

            Dim nodesList As New List(Of NODE)

            nodesList = S.GetStartEndNodes(0, NN, Project3D.GeneralInfo, WLS, False, P3, False, False)

            If nodesList.Count = 2 Then
                startPos = NodeToVertexDX(nodesList(0))
                endPos = NodeToVertexDX(nodesList(1))

                ' Cut angle is the normalized strut direction minus the normalized wale direction,
                ' minus 90, or 90 minus the difference when it exceeds 180. Example: normalized
                ' angles 100 and 0 give 10; 300 and 0 give -210.
                If S.UseWaleN1 Then
                    startPos.z = (WLS(S.WL1_Index).Z)
                    Dim anoffVpXaxis As Double = Rad2Deg(FindAnglefromX(nodesList(0), nodesList(1)))
                    Dim waleNodeAngleVpxAxis As Double = Rad2Deg(WLS(S.WL1_Index).GetHorizontalAngleRAD(NN, NV, WP, False))

                    Dim nnavpx As Double = NormalizeAngle(anoffVpXaxis)
                    Dim nAngleVpx As Double = NormalizeAngle(waleNodeAngleVpxAxis)
                    Dim nAngle As Double = nnavpx - nAngleVpx
                    Dim nAngle2 As Double = nAngle - 90
                    If nAngle > 180 Then nAngle2 = 90 - nAngle
                    newsupportDx.AngleStartHor = nAngle2

                End If

                ' Only GENERALTYPE 0 handles a wale at the end; the end angle uses the reversed
                ' direction and is negated.
                If S.GENERALTYPE = 0 Then


                    If S.UseWaleN2 Then

                        endPos.z = WLS(S.WL2_Index).Z

                        Dim anoffVpXaxis As Double = Rad2Deg(FindAnglefromX(nodesList(1), nodesList(0)))
                        Dim waleNodeAngleVpxAxis As Double = Rad2Deg(WLS(S.WL2_Index).GetHorizontalAngleRAD(NN, NV, WP, False))
                        Dim nnavpx As Double = NormalizeAngle(anoffVpXaxis)
                        Dim nAngleVpx As Double = NormalizeAngle(waleNodeAngleVpxAxis)
                        Dim nAngle As Double = nnavpx - nAngleVpx
                        Dim nAngle2 As Double = nAngle - 90
                        If nAngle > 180 Then nAngle2 = 90 - nAngle
                        newsupportDx.AngleEndHor = -nAngle2
                    End If
                End If

                Dim GBPstartPnt As New CalnotoCad.sVertexType(startPos.x, startPos.y, startPos.z)
                Dim GBPendPnt As New CalnotoCad.sVertexType(endPos.x, endPos.y, endPos.z)

                ' Azimuth and length come from the straight line between the final start and end
                ' points, including any wale elevations set above.
                Dim GBPipeLine As CalnotoCad.sPolar = GBPstartPnt.ThemBproper(GBPendPnt)
                Dim azimT As Double = GBPipeLine.getAngleDeg
                Dim L As Double = GBPipeLine.distance

                newsupportDx.SetupSupportByNodesAndAzimuth(startPos, azimT, L, defaultHeight, defaultDepth)
                newsupportDx.Name = S.Name
                newsupportDx.Tag = S.Tag

                newsupportDx.Type = 1

                'adding possible attached plates
                newsupportDx.PlateTypeStartTag = S.AttachedStartPlateTag
                newsupportDx.PlateTypeEndTag = S.AttachedEndPlateTag

                'connection between supports (struts) or other constructions (walls/wales/walerItems)
                SetSupportConnections(newsupportDx, S, P3)


                If S.StrutSectionType = 1 Then
                    newsupportDx.isHydraulic = True
                    'adding first the strut defined attached hydraulic waler if in hydraulic mode
                    newsupportDx.BeamSectionTag = cl_HololensExporterDeep.DeepExLinkUtils.GetHydraulicSectionTag(S.SP_Index, 1)
                    'add components
                    Dim SH As MOD_HydraulicStruts.HydraulicStrut = P3.HydraulicStruts(S.SP_Index)
                    ' Inner components are laid end to end, and the two main beams at the ends
                    ' share what is left of L. Example: L 10 with components of 2 and 3 gives main
                    ' beams of 2.5 each, at x = 0 and x = 7.5.
                    Dim internalBeamsLength As Double = 0
                    For Each y As MOD_Struts3D.HYDstrutComponent In S.HYDcomponents
                        internalBeamsLength += y.Length
                    Next
                    Dim extremeBeamsLength As Object = (L - internalBeamsLength) / 2
                    Dim accumulatedDisp As Double = 0

                    'first common principal hydraulic waler
                    Dim s1 As New DeepExLink.HydraulicComponentDx With {
                        .Length = extremeBeamsLength,
                        .Type = HydraulicComponentDx.HydraulicComponentDxType.mainBeam
                }
                    s1.usePosition = True
                    Dim sc1 As DeepExLink.HydraulicComponentDx = s1
                    sc1.Transform.Position.X = accumulatedDisp
                    newsupportDx.Components.AddComponent(sc1)
                    accumulatedDisp += sc1.Length

                    For Each y As MOD_Struts3D.HYDstrutComponent In S.HYDcomponents

                        ' Type 1 is split into a body of Length - LengthOut and a connector plate
                        ' of LengthOut right after it; the running offset still advances by the
                        ' full Length.
                        If y.Type = 1 Then 'connection type element, broken in two parts
                            Dim s2 As New DeepExLink.HydraulicComponentDx With {
                                .Length = y.Length - y.LengthOut,
                                .LengthFull = y.LengthOut,
                                .Type = HydraulicComponentDx.HydraulicComponentDxType.strutConnectorHoriz,
                                .isReverse = y.isReverse
                        }
                            s2.usePosition = True
                            Dim sc2 As DeepExLink.HydraulicComponentDx = s2
                            sc2.Transform.Position.X = accumulatedDisp
                            newsupportDx.Components.AddComponent(sc2)

                            Dim s3 As New DeepExLink.HydraulicComponentDx With {
                                .Length = y.LengthOut,
                                .LengthFull = y.LengthOut,
                                .Type = HydraulicComponentDx.HydraulicComponentDxType.connectorPlate,
                                .isReverse = y.isReverse
                        }
                            s3.usePosition = True
                            Dim sc3 As DeepExLink.HydraulicComponentDx = s3
                            sc3.Transform.Position.X = accumulatedDisp + sc2.Length
                            newsupportDx.Components.AddComponent(sc3)
                        Else

                            Dim s2 As New DeepExLink.HydraulicComponentDx With {
                                .Length = y.Length,
                                .LengthFull = y.Length,
                                .Type = y.Type,
                                .isReverse = y.isReverse
                        }
                            s2.usePosition = True
                            Dim sc2 As DeepExLink.HydraulicComponentDx = s2
                            sc2.Transform.Position.X = accumulatedDisp
                            newsupportDx.Components.AddComponent(sc2)
                        End If

                        accumulatedDisp += y.Length
                    Next

                    'last common principal hydraulic waler
                    Dim se As New DeepExLink.HydraulicComponentDx With {
                        .Length = extremeBeamsLength,
                        .Type = HydraulicComponentDx.HydraulicComponentDxType.mainBeam
                }
                    se.usePosition = True
                    Dim scend As DeepExLink.HydraulicComponentDx = se
                    scend.Transform.Position.X = accumulatedDisp
                    newsupportDx.Components.AddComponent(scend)

                Else
                    ' Non-hydraulic struts refer to the strut beam section created by
                    ' ExportBeamSectionsToProject with suffix 1.
                    newsupportDx.BeamSectionTag = cl_HololensExporterDeep.DeepExLinkUtils.GetBeamSectionTag(S.SP_Index, 1)
                    Dim beamh As New DeepExLink.BeamTypeDx With {
                            .isLinear = True,
                            .isAnchoredAtStart = True,
                            .isAnchoredAtEnd = True
                        }
                    beamh.SectionTag = cl_HololensExporterDeep.DeepExLinkUtils.GetBeamSectionTag(S.SP_Index, 1)
                    Dim sc As DeepExLink.BeamTypeDx = beamh
                    newsupportDx.Components.AddComponent(sc)
                End If

                Return newsupportDx
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Each end connects to a wale by tag when the strut uses a wale there, and to its node tag
        ''' otherwise.
        ''' </summary>
        Friend Shared Sub SetSupportConnections(ByRef sup As DeepExLink.SupportDx, ByRef strut As MOD_Struts3D.Strut3DD, ByRef P3 As Project3D_Deep)
            If strut.UseWaleN1 Then
                sup.ConnectionTypeStart = WaleSegmentDx.WaleConnectionTypes.WALE
                sup.ConnectionTagStart = DxLinkWrapperClass.IndexGetters.GetWaleFromIndex(strut.WL1_Index, P3).Tag
            Else
                sup.ConnectionTypeStart = WaleSegmentDx.WaleConnectionTypes.NODE
                sup.ConnectionTagStart = DxLinkWrapperClass.IndexGetters.GetNodeTagFromIndex(strut.N1)
            End If

            If strut.UseWaleN2 Then
                sup.ConnectionTypeEnd = WaleSegmentDx.WaleConnectionTypes.WALE
                sup.ConnectionTagEnd = DxLinkWrapperClass.IndexGetters.GetWaleFromIndex(strut.WL2_Index, P3).Tag
            Else
                sup.ConnectionTypeEnd = WaleSegmentDx.WaleConnectionTypes.NODE
                sup.ConnectionTagEnd = DxLinkWrapperClass.IndexGetters.GetNodeTagFromIndex(strut.N2)
            End If
        End Sub

        ''' <summary>
        ''' Start connection priority: a wall item tag, then a bracing line, then a wale, then a
        ''' node. Without a second node the end is FREE with the tag "FREE".
        ''' </summary>
        Friend Shared Sub SetSupportConnections(ByRef sup As DeepExLink.SupportDx, ByRef anchor As MOD_Anchors3D.Anchor3D, ByRef P3 As Project3D_Deep)
            'connection start
            If anchor.AttachToWallItemTag <> "" Then
                sup.ConnectionTypeStart = WaleSegmentDx.WaleConnectionTypes.WALL
                sup.ConnectionTagStart = anchor.AttachToWallItemTag
            Else
                If anchor.ConnectToBracingLineStart Then
                    sup.ConnectionTypeStart = WaleSegmentDx.WaleConnectionTypes.BRACE
                    sup.ConnectionTagStart = anchor.ConnectBracingLineTagStart
                Else
                    If anchor.UseWale1 Then
                        sup.ConnectionTypeStart = WaleSegmentDx.WaleConnectionTypes.WALE
                        sup.ConnectionTagStart = DxLinkWrapperClass.IndexGetters.GetWaleFromIndex(anchor.WS_Index1, P3).Tag
                    Else
                        sup.ConnectionTypeStart = WaleSegmentDx.WaleConnectionTypes.NODE
                        sup.ConnectionTagStart = DxLinkWrapperClass.IndexGetters.GetNodeTagFromIndex(anchor.N1)
                    End If
                End If
            End If

            If anchor.UseNode2 Then

                If anchor.UseWale2 Then
                    sup.ConnectionTypeEnd = WaleSegmentDx.WaleConnectionTypes.WALE
                    sup.ConnectionTagEnd = DxLinkWrapperClass.IndexGetters.GetWaleFromIndex(anchor.WS_Index2, P3).Tag
                Else
                    sup.ConnectionTypeEnd = WaleSegmentDx.WaleConnectionTypes.NODE
                    sup.ConnectionTagEnd = DxLinkWrapperClass.IndexGetters.GetNodeTagFromIndex(anchor.N2)
                End If

            Else
                sup.ConnectionTypeEnd = WaleSegmentDx.WaleConnectionTypes.FREE
                sup.ConnectionTagEnd = "FREE"
            End If

        End Sub

        ''' <summary>
        ''' Returns Nothing for section type 2. A negative wale-section index is set to 0 on the
        ''' source wale itself. Height and depth come from the beam or slab section scaled by
        ''' ConvDX, defaulting to 1 and 0.5, and are passed swapped when the wale uses a custom
        ''' angle.
        ''' </summary>
        Public Shared Function GetWaleSegmentDXfromWale3D(ByRef W As MOD_Wales3D.WaleSegment, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales3D.WaleSegment), ByVal maxWidth As Double, ByRef P3 As Project3D_Deep) As DeepExLink.WaleSegmentDx
            If W.WalerSectionType = 2 Then Return Nothing
            If W.WL_Index < 0 Then W.WL_Index = Math.Max(W.WL_Index, 0)
            Dim waleSection As MOD_Wales.WaleSection = P3.WaleSections(W.WL_Index)

            Dim newWaleDx As New DeepExLink.WaleSegmentDx
            Dim startPos As New DeepExLink.Vertex
            Dim endPos As New DeepExLink.Vertex

            Dim defaultHeight As Double = 1
            Dim defaultDepth As Double = 0.5
            If waleSection.Type = MOD_Wales.WaleSection.WaleSectionType.Beam Then
                defaultHeight = waleSection.BM.D * MyI.ConvDX
                defaultDepth = waleSection.BM.bf * MyI.ConvDX
            ElseIf waleSection.Type = MOD_Wales.WaleSection.WaleSectionType.Sllab Then
                defaultHeight = waleSection.SL.H * MyI.ConvDX
                defaultDepth = waleSection.SL.Bf * MyI.ConvDX
            End If

            Dim nodesList As New List(Of NODE)
            ' Expects the source wale to resolve to at least two nodes; only the first two are
            ' used.
            nodesList = W.GetStartEndNodes(NN, NV, WP, WLS, True)

            startPos = NodeToVertexDX(nodesList(0))
            endPos = NodeToVertexDX(nodesList(1))
            'Exceptional cases where a pylon or a corner pile is offsetted in the xy plane to define wallbeam indexes
            If W.IsCapBeam Then
                Dim maxOff As Double = 0
                Try
                    Dim WPindex As Integer = P3.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).DSindex
                    Dim STindex As Integer = P3.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).WallIndex
                    maxOff = P3.DesignSections(WPindex).Staging(STindex).MyWall.W / 2
                Catch ex As Exception
                End Try
                ' Cap beams move perpendicular to their axis (angle minus pi/2) by half the wall
                ' width plus half the wale height; if the wall lookup throws, only the half height
                ' is used. Example: wall width 0.8 and height 0.6 give an offset of 0.7.
                maxOff = maxOff + (defaultHeight / 2)
                Dim angY As Double = FindAnglefromX(startPos.x, startPos.y, endPos.x, endPos.y) - Math.PI / 2
                startPos.x = startPos.x + maxOff * Math.Cos(angY)
                startPos.y = startPos.y + maxOff * Math.Sin(angY)

                endPos.x = endPos.x + maxOff * Math.Cos(angY)
                endPos.y = endPos.y + maxOff * Math.Sin(angY)
            End If

            Dim GBPstartPnt As New CalnotoCad.sVertexType(startPos.x, startPos.y, startPos.z)
            Dim GBPendPnt As New CalnotoCad.sVertexType(endPos.x, endPos.y, endPos.z)

            Dim GBPipeLine As CalnotoCad.sPolar = GBPstartPnt.ThemBproper(GBPendPnt)
            Dim azimT As Double = GBPipeLine.getAngleDeg
            Dim L As Double = GBPipeLine.distance


            ' With a custom angle, the wale is flagged as rotated and the angle is written into
            ' Rotation.Z after setup.
            If W.UseCustomAngle Then


                newWaleDx.isRotated = True
                newWaleDx.SetupByNodesAndAzimuth(startPos, azimT, L, defaultDepth, defaultHeight)
                newWaleDx.Transform.Rotation.Z = W.CustomAngle
            Else
                newWaleDx.SetupByNodesAndAzimuth(startPos, azimT, L, defaultHeight, defaultDepth)
            End If

            newWaleDx.Name = W.Name
            ' Hydraulic wales get pin connectors of LpinOffsetStart and LpinOffsetEnd as the first
            ' and last component, with the chain in between, all at Y = maxWidth;
            ' AdjustJointOffsets trims those pins later.
            If W.WalerSectionType = 1 Then
                newWaleDx.WaleSectionTag = cl_HololensExporterDeep.DeepExLinkUtils.GetHydraulicSectionTag(W.WL_Index, 0)
                Dim countDisp As Double = 0

                newWaleDx.Type = 1
                Dim s1 As New DeepExLink.HydraulicComponentDx With {
                    .Length = W.LpinOffsetStart,
                    .Type = HydraulicComponentDx.HydraulicComponentDxType.pinConnector
            }
                s1.usePosition = True
                Dim sc1 As DeepExLink.HydraulicComponentDx = s1
                sc1.Transform.Position.X = countDisp
                sc1.Transform.Position.Y = maxWidth
                newWaleDx.Components.AddComponent(sc1)
                countDisp += sc1.Length

                For Each y As MOD_Wales3D.HYDwaleComponent In W.HYDcomponents

                    If y.Type = 1 Then 'connection type element, broken in two parts
                        Dim s2 As New DeepExLink.HydraulicComponentDx With {
                            .Length = y.Length - y.LengthOut,
                            .LengthFull = y.LengthOut,
                            .Type = HydraulicComponentDx.HydraulicComponentDxType.strutConnectorHoriz,
                            .isReverse = y.isReverse
                    }
                        s2.usePosition = True
                        Dim sc2 As DeepExLink.HydraulicComponentDx = s2
                        sc2.Transform.Position.X = countDisp
                        sc2.Transform.Position.Y = maxWidth
                        newWaleDx.Components.AddComponent(sc2)

                        Dim s3 As New DeepExLink.HydraulicComponentDx With {
                            .Length = y.LengthOut,
                            .LengthFull = y.LengthOut,
                            .Type = HydraulicComponentDx.HydraulicComponentDxType.connectorPlate,
                            .isReverse = y.isReverse
                    }
                        s3.usePosition = True
                        Dim sc3 As DeepExLink.HydraulicComponentDx = s3
                        sc3.Transform.Position.X = countDisp + sc2.Length
                        sc3.Transform.Position.Y = maxWidth
                        newWaleDx.Components.AddComponent(sc3)
                    Else

                        Dim s2 As New DeepExLink.HydraulicComponentDx With {
                            .Length = y.Length,
                            .LengthFull = y.Length,
                            .Type = y.Type,
                            .isReverse = y.isReverse
                    }
                        s2.usePosition = True
                        Dim sc2 As DeepExLink.HydraulicComponentDx = s2
                        sc2.Transform.Position.X = countDisp
                        sc2.Transform.Position.Y = maxWidth
                        newWaleDx.Components.AddComponent(sc2)
                    End If

                    countDisp += y.Length
                Next

                Dim se As New DeepExLink.HydraulicComponentDx With {
                    .Length = W.LpinOffsetEnd,
                    .Type = HydraulicComponentDx.HydraulicComponentDxType.pinConnector
            }
                se.usePosition = True
                Dim scend As DeepExLink.HydraulicComponentDx = se
                scend.Transform.Position.X = countDisp
                scend.Transform.Position.Y = maxWidth
                newWaleDx.Components.AddComponent(scend)

            Else
                newWaleDx.Type = 0
                newWaleDx.WaleSectionTag = cl_HololensExporterDeep.DeepExLinkUtils.GetWaleSectionTag(W.WL_Index)
            End If
            newWaleDx.Name = W.Name
            newWaleDx.Tag = W.Tag


            Return newWaleDx

        End Function

        ''' <summary>
        ''' Places the support at the first perimeter node at the slab's top elevation and flattens
        ''' the outline to z = 0, so the shape is relative to that elevation. The vertices are fresh
        ''' copies, so zeroing z leaves P3's nodes unchanged. The perimeter must resolve to at least
        ''' one node.
        ''' </summary>
        Public Shared Function GetSupportDXfromSlab3D(ByRef slab As MOD_Slabs3D.Slab3D, ByRef P3 As Project3D_Deep) As DeepExLink.SupportDx
            Dim newsupportDx As New DeepExLink.SupportDx
            Dim startPos As New DeepExLink.Vertex
            Dim endPos As New DeepExLink.Vertex

            Dim defaultDiameter As Double = 1
            Dim defaultDepth As Double = 0.5

            'getting concrete section
            Dim Scon As MOD_ConcreteSections.ConcreteSection = P3.Slabs(slab.SL_Index)

            'getting slab dimensions
            Dim h As Double = Scon.H * MyI.ConvDX

            'getting slab elevation
            Dim zSlabTop As Double = slab.GetTopElevation(P3.Surfaces3D, P3.DesignSections, P3)

            'getting slab perimeters
            Dim perimOfSlab As List(Of DeepExLink.Vertex) = PerimeterToVertexList(P3.Perimeters3D(slab.PER_Index), P3)
            newsupportDx.Transform.Position = New DeepExLink.Vertex(perimOfSlab(0).x, perimOfSlab(0).y, zSlabTop)

            Dim shape As New DeepExLink.Polyline3D
            For Each v As DeepExLink.Vertex In perimOfSlab
                v.z = 0 'eliminating difference in z
            Next
            shape.AddVertexList(perimOfSlab)
            shape.isClosed = True

            Dim sl As New DeepExLink.SlabTypeDx With {
                .Transform = New DeepExLink.TransformDx,
                .Dimension = New Vertex(Scon.Bf * MyI.ConvDX, 1, h),
                .Name = slab.Name,
                .CustomGeneratorLine = shape,
                .Tag = slab.Tag,
                .Type = SlabTypeDx.SlabTypeOptions.CustomPolygon
                        }
            newsupportDx.Components.AddComponent(sl)

            newsupportDx.Type = SupportDx.SupportTypeOptions.Slab
            Return newsupportDx
        End Function

        ''' <summary>
        ''' Each point is read from NODES_VAR or NODES through N1 according to IsVAR; variable nodes
        ''' give their first Z entry.
        ''' </summary>
        Public Shared Function PerimeterToVertexList(ByRef perimeter As Perimeter3D, ByRef P3 As Project3D_Deep) As List(Of DeepExLink.Vertex)
            Dim newList As New List(Of DeepExLink.Vertex)
            For i As Integer = 0 To perimeter.PTS.Count - 1
                If perimeter.IsVAR(i) Then
                    newList.Add(NodeVarToVertexDX(P3.NODES_VAR(perimeter.N1(i))))
                Else
                    newList.Add(NodeToVertexDX(P3.NODES(perimeter.N1(i))))
                End If

            Next
            Return newList
        End Function

        ''' <summary>
        ''' Subtracts offset from every vertex into a new list.
        ''' </summary>
        Public Shared Function GetTranslatedVertexList(ByRef vertexList As List(Of DeepExLink.Vertex), ByRef offset As DeepExLink.Vertex) As List(Of DeepExLink.Vertex)
            Dim newList As New List(Of DeepExLink.Vertex)
            For Each P As DeepExLink.Vertex In vertexList
                newList.Add(P - offset)
            Next
            Return newList
        End Function
        Public Shared Function NodeToVertexDX(ByRef N As NODE) As DeepExLink.Vertex
            Dim H As New DeepExLink.Vertex
            H.x = N.X
            H.y = N.Y
            H.z = N.Z
            Return H
        End Function

        Private Shared Function NodeVarToVertexDX(ByRef N As NODE_VAR) As DeepExLink.Vertex
            Dim H As New DeepExLink.Vertex
            H.x = N.X
            H.y = N.Y
            H.z = N.Z(0)
            Return H
        End Function

        Private Shared Function Node3DToVertexDX(ByRef N As MOD_RC_Slab.Node3D) As DeepExLink.Vertex
            Dim H As New DeepExLink.Vertex
            H.x = N.X
            H.y = N.Y
            H.z = N.Z
            Return H
        End Function
        Private Shared Function NodeClToVertexDX(ByRef N As sNodeCl) As DeepExLink.Vertex
            Dim H As New DeepExLink.Vertex
            H.x = N.x
            H.y = N.y
            H.z = N.z
            Return H
        End Function


        ''' <summary>
        ''' Builds an anchor support only when exactly two end nodes resolve. Inclination is the
        ''' elevation difference over the total length Lfix + Lfree, taken as an arcsine in degrees
        ''' and stored in Rotation.Z. Example: a drop of -5 over 10 gives -30.
        ''' </summary>
        Public Shared Function GetSupportDXfromAnchor3D(ByRef S As MOD_Anchors3D.Anchor3D, ByRef NN As List(Of NODE), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef WS As List(Of MOD_Wales3D.WaleSegment), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep) As DeepExLink.SupportDx

            Dim newsupportDx As New DeepExLink.SupportDx
            Dim startPos As New DeepExLink.Vertex
            Dim endPos As New DeepExLink.Vertex

            Dim defaultHeight As Double = 1
            Dim defaultDepth As Double = 0.5

            Dim nodesList As New List(Of NODE)

            nodesList = S.GetStartEndNodes(DS, NN, 0, WS, WP, False, P3)

            If nodesList.Count = 2 Then
                startPos = NodeToVertexDX(nodesList(0))
                endPos = NodeToVertexDX(nodesList(1))

                Dim GBPstartPnt As New CalnotoCad.sVertexType(startPos.x, startPos.y, startPos.z)
                Dim GBPendPnt As New CalnotoCad.sVertexType(endPos.x, endPos.y, endPos.z)

                Dim GBPipeLine As CalnotoCad.sPolar = GBPstartPnt.ThemBproper(GBPendPnt)
                Dim azimT As Double = GBPipeLine.getAngleDeg
                Dim L As Double = GBPipeLine.distance
                If S.angleB <> 0 Then 'defining rotation again
                    azimT = azimT
                End If

                'inclination of the anchor
                Dim elFTstart As Double = endPos.z - startPos.z
                Dim RX As Double = S.Lfix + S.Lfree
                Dim cosX As Double = elFTstart / RX
                Dim angRY As Double = Math.Asin(cosX) * 180 / Math.PI

                newsupportDx.SetupSupportByNodesAndAzimuth(startPos, azimT, L, defaultHeight, defaultDepth)
                newsupportDx.Transform.Rotation.Z = angRY
                newsupportDx.Name = S.Name
                newsupportDx.Tag = S.Tag
                newsupportDx.Type = 0

                ' The tieback index is clamped to the last tieback on the source anchor itself;
                ' the support diameter is that tieback's scaled Dfix in both Y and Z.
                S.TB_Index = Math.Min(S.TB_Index, P3.Tiebacks.GetUpperBound(0))

                newsupportDx.Dimension.Y = P3.Tiebacks(S.TB_Index).Dfix * MyI.ConvDX
                newsupportDx.Dimension.Z = newsupportDx.Dimension.Y

                SetSupportConnections(newsupportDx, S, P3)

                Return newsupportDx
            Else
                Return Nothing
            End If

        End Function


        'receives a referenced database wall sections list and template list
        Public Sub SetDatabaseWallSectionsAndTemplates(ByRef W As MOD_Walls.Wall, ByRef WS As List(Of DeepExLink.WallSectionDx), ByRef WT As List(Of DeepExLink.WallTemplateDx))
            WS.Clear()
            WT.Clear()

        End Sub

        Public Sub SetWallTemplateDXmainpile(ByRef W As MOD_Walls.Wall)

        End Sub

        ''' <summary>
        ''' Footing position is x, y and the first z entry, raised by the thickness T. A column of
        ''' length L, 0.2 L square in plan, is added when L &gt; 0; piles hang below the slab at
        ''' their local x and y. Example: L 5 gives a 1 by 1 column.
        ''' </summary>
        Public Shared Function GetFootingDXfromFooting3D(ByRef FT As MOD_Footings.Footing, ByRef P3 As Project3D_Deep) As DeepExLink.FootingsDx

            Dim newFooting As New DeepExLink.FootingsDx
            newFooting.Tag = FT.TAG
            newFooting.Name = FT.Name

            newFooting.FootingSlab.Dimension.X = FT.Bx
            newFooting.FootingSlab.Dimension.Y = FT.By
            newFooting.FootingSlab.Dimension.Z = FT.T

            newFooting.FootingSlab.Transform.Position = New Vertex(0, 0, 0)
            newFooting.Transform.Position = New Vertex(FT.x, FT.y, FT.z(0) + FT.T)

            newFooting.Transform.Rotation.z = FT.THETA

            newFooting.Columns.Clear()
            If FT.L > 0 Then
                Dim col As New DeepExLink.WallItemDx
                col.Dimension.X = FT.L * 0.2
                col.Dimension.Y = FT.L * 0.2
                col.Dimension.Z = FT.L
                col.useLocalDef = True
                col.Transform.Position = New Vertex(0, 0, 0)
                newFooting.Columns.Add(col)
            End If

            If FT.Piles.Count > 0 Then
                For i As Integer = 0 To FT.Piles.Count - 1
                    Dim newPile As New DeepExLink.WallItemDx
                    newPile.Dimension.X = FT.Piles(i).MyPile.MyPile.GetDiameterBasic(0, Project3D.GeneralInfo, P3.HelicalAnchors, P3.NonHelicalSections)
                    newPile.Dimension.Y = newPile.Dimension.X
                    newPile.Dimension.Z = FT.Piles(i).MyPile.GetLength
                    newPile.useLocalDef = True
                    ' A pile of length 12 under a slab of T 1 starts at local z = -13.
                    newPile.Transform.Position = New Vertex(FT.Piles(i).localX, FT.Piles(i).localY, -FT.Piles(i).MyPile.GetLength - FT.T)
                    newFooting.Columns.Add(newPile)
                Next
            End If

            For i As Integer = 0 To FT.P.GetUpperBound(0)
                ' Every entry of FT.P is copied into AxialLoad in order.
                newFooting.AxialLoad.Add(FT.P(i))
            Next


            Return newFooting
        End Function

        ''' <summary>
        ''' h is the scaled B; shape 0 is square (b = h), and any other shape takes b from the
        ''' scaled Btop.
        ''' </summary>
        Public Shared Function GetBearingPlateTypeDXfromBearingPlate(ByRef FT As MOD_SlopeStabl.BearingPlate) As DeepExLink.BearingPlateDX

            Dim newBP As New DeepExLink.BearingPlateDX
            newBP.Tag = FT.TAG
            newBP.Name = FT.Name

            newBP.h = FT.B * MyI.ConvDX
            If FT.ShapeType = 0 Then
                newBP.b = newBP.h
            Else
                newBP.b = FT.Btop * MyI.ConvDX
            End If

            newBP.t = FT.t1 * MyI.ConvDX


            Return newBP
        End Function


        ''' <summary>
        ''' Converts between the two sDtmLite types by XML export and import through DeepExLink's
        ''' stream helpers, like ConvertDtmToDeepExLinkDtm.
        ''' </summary>
        Public Shared Function ConvertDtmLite1to2(ByVal oldDtm As DEEPEX2014.calnotoCad.sDtmLite) As ValriLix.Dtm.sDtmLite
            Dim newDtmType As ValriLix.Dtm.sDtmLite = DeepExLink.Utilities.XML.ImportFromXMLstream(Of ValriLix.Dtm.sDtmLite)(DeepExLink.Utilities.XML.ExportToXMLstream(oldDtm))
            Return newDtmType
        End Function
    End Class
End Module
End Namespace
