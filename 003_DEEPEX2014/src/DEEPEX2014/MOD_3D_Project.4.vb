' Keeps the DeepExLink model held in DxLinkWrap.internalProject in step with this project. Most
' Update…InModel methods clear one collection in the model and re-export it through
' DeepExToHololensConverter. UpdateAllInModel runs those steps in a fixed order, exporting nodes
' before perimeters, surfaces, bearing plate types, supports and footings. The rest of the class
' looks up wall segments, wall items and bracing lines by tag or name across WallPerimeters, and
' hands out sequential counters for new tags and indexes. ToString and FromString write and read
' those counters as CRLF-separated lines, gated by file version. Initialization creates a fresh
' DeepExProject before loading it from a save file or from the project.
Option Strict Off
Option Explicit On
Imports DeepExLink
Imports System.Windows.Forms
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep

        ''' <summary>
        ''' Renames every stage of a design section between the two wordings. Lnumber 1 maps "Stage"
        ''' to "Fase", and any other value maps "Fase" to "Stage". Upper and lower case are replaced
        ''' in two passes because String.Replace is case-sensitive. For example, with Lnumber 1,
        ''' "Stage 2 stage" becomes "Fase 2 fase".
        ''' </summary>
        Public Sub Translate_DS_Name(ByRef DS As DesignSection, ByRef Lnumber As Integer)
            Dim iWALL As Integer, iStage As Integer
            Dim fromUpper As String, fromLower As String
            Dim toUpper As String, toLower As String
            If Lnumber = 1 Then
                fromUpper = "Stage"
                fromLower = "stage"
                toUpper = "Fase"
                toLower = "fase"
            Else
                fromUpper = "Fase"
                fromLower = "fase"
                toUpper = "Stage"
                toLower = "stage"
            End If
            ' From here on, any error raised for a wall or stage entry is ignored and execution
            ' moves to the next statement, so one failing entry does not stop the remaining stages
            ' from being renamed.
            On Error Resume Next
            For iWALL = 0 To DS.GetNumberOfWalls()
                For iStage = 0 To DS.GetNumberOfStages()
                    DS.Staging(iWALL).S(iStage).Name = DS.Staging(iWALL).S(iStage).Name.Replace(fromUpper, toUpper)

                    DS.Staging(iWALL).S(iStage).Name = DS.Staging(iWALL).S(iStage).Name.Replace(fromLower, toLower)

                Next
            Next
        End Sub

        ''' <summary>
        ''' Refreshes the whole linked model in a fixed order. Passing UpdateSurfaceB as False skips
        ''' only the surface export. The last step resets the draw nodes of struts, anchors and
        ''' walers after everything else has been exported.
        ''' </summary>
        Public Function UpdateAllInModel(Optional UpdateSurfaceB As Boolean = True)
            UpdateNodesInModel()
            UpdateWallPerimetersInModel()

            If UpdateSurfaceB Then
                UpdateSurfacesInModel()
            End If

            UpdateBearingPlateTypesInModel()

            UpdateSupportsInModel()

            UpdateFootingsInModel()

            ResetStrutAnchorWalerDrawNodes()
        End Function


        ''' <summary>
        ''' Clears the global node database before exporting, so nodes that no longer exist in this
        ''' project are not left behind in the model.
        ''' </summary>
        Public Function UpdateNodesInModel() As Boolean
            DxLinkWrap.internalProject.GlobalProjectDB.ResetNodes()
            DeepExToHololensConverter.ExportNodesToProject(DxLinkWrap.internalProject, Me)
        End Function

        ''' <summary>
        ''' Pushes the wall templates to the link wrapper first, then the beam sections.
        ''' </summary>
        Public Function UpdateWallSectionsInModel() As Boolean
            DxLinkWrap.updateWallTemplates(Me)
            DxLinkWrap.UpdateBeamSections(Me)

        End Function

        ''' <summary>
        ''' Buildings are replaced wholesale in the current model. UpdateAllInModel does not call
        ''' this method.
        ''' </summary>
        Public Function UpdateBuildingsInModel() As Boolean
            DxLinkWrap.internalProject.CurrentModel.ResetBuildings()
            DeepExToHololensConverter.ExportBuildingsToModel(DxLinkWrap.internalProject.CurrentModel, Me)
        End Function

        ''' <summary>
        ''' Only clears nodes and wall perimeters and exports nothing. The model holds neither until
        ''' UpdateNodesInModel and UpdateWallPerimetersInModel run again.
        ''' </summary>
        Public Function ClearWallPerimetersInModel() As Boolean
            DxLinkWrap.internalProject.GlobalProjectDB.ResetNodes()
            DxLinkWrap.internalProject.CurrentModel.ResetWallPerimeters()
        End Function

        ''' <summary>
        ''' Merges each project perimeter into the model by Tag rather than resetting the model. A
        ''' perimeter missing from the model is created with the same Tag and Name and added, and
        ''' its segments are then rebuilt from a fresh conversion.
        ''' </summary>
        Public Function UpdateWallPerimetersInModel() As Boolean
            For Each perimeter In WallPerimeters
                Dim newPerimeter As Boolean
                Dim wallPerimeterDx = DxLinkWrap.internalProject.CurrentModel.GetWallPerimeter(perimeter.Tag)

                If wallPerimeterDx Is Nothing Then
                    Dim newPerimeterDx = New WallPerimeterDx() With {
                        .Tag = perimeter.Tag,
                        .Name = perimeter.Name
                    }

                    DxLinkWrap.internalProject.CurrentModel.AddWallPerimeter(newPerimeterDx)
                    wallPerimeterDx = newPerimeterDx
                    newPerimeter = True
                End If

                Dim dxList As List(Of WallSegmentDx)
                ' Converts the perimeter's segments into DeepExLink segments. Their tags drive the
                ' removal below, and each converted segment is then passed to UpdateSegment.
                dxList = DxLinkWrapperClass.ConvertersToDxLink.WallsegmentsAsListFromPerimeterToDx(perimeter, Me)

                Dim tagList = ListManager.GetListOfTags(Of WallSegmentDx)(dxList)


                wallPerimeterDx.RemoveSegmentsByList(tagList, True)

                For Each segment In dxList
                    wallPerimeterDx.UpdateSegment(segment, True)
                Next
            Next
        End Function

        ''' <summary>
        ''' Nodes and all perimeters are refreshed first. Each changed segment is then removed from
        ''' the model by tag and a newly converted copy is added to the model perimeter whose Tag
        ''' matches the one given. If that perimeter is not in the model, the segments stay removed.
        ''' Supports are re-exported at the end without repositioning anchors.
        ''' </summary>
        Public Function UpdateWallSegmentsInModel(ByRef segmentsChanged As List(Of WallSegment), ByRef perimeter As WallPerimeter, ByRef P3 As Project3D_Deep) As Boolean
            UpdateNodesInModel()
            UpdateWallPerimetersInModel()

            For Each seg In segmentsChanged
                Dim nseg = DxLinkWrap.internalProject.CurrentModel.RemoveSegmentByTag(seg.Tag)
                If nseg IsNot Nothing Then
                End If
            Next


            Dim updatedPerimeter = DxLinkWrap.internalProject.CurrentModel.GetWallPerimeter(perimeter.Tag)
            If updatedPerimeter IsNot Nothing Then
                For Each seg In segmentsChanged
                    ' WallSegmentToDx may return Nothing, and such segments are simply not added.
                    Dim newSeg = DxLinkWrapperClass.ConvertersToDxLink.WallSegmentToDx(seg, perimeter, P3)

                    If newSeg IsNot Nothing Then
                        updatedPerimeter.AddSegment(newSeg)
                    End If

                Next
            End If

            UpdateSupportsInModel(False)

        End Function

        ''' <summary>
        ''' Unless SkipAnchors is True, ground anchors attached to wall items are first repositioned
        ''' to the current perimeters. Anchor elevations are reset in every case. Supports and wales
        ''' are then cleared and exported together; supports receive the current model, while wales
        ''' receive the whole project.
        ''' </summary>
        Public Function UpdateSupportsInModel(Optional SkipAnchors As Boolean = False) As Boolean
            If SkipAnchors = False Then
                Project3D_Utilities.GroundAnchor.RepositionAnchorsAttachedToWallItems(Anchors3D, WallPerimeters, Me)
            End If
            Project3D_Utilities.GroundAnchor.ResetAllElevations(Anchors3D, Me)

            DxLinkWrap.internalProject.CurrentModel.ResetSupports()
            DxLinkWrap.internalProject.CurrentModel.ResetWales()
            DeepExToHololensConverter.ExportSupportsToModel(DxLinkWrap.internalProject.CurrentModel(), Me)
            DeepExToHololensConverter.ExportWalesToModel(DxLinkWrap.internalProject, Me)
        End Function

        Public Function UpdateStrutSectionsInModel() As Boolean

        End Function

        Public Function UpdateTiebackSectionsInModel() As Boolean

        End Function

        Public Function UpdateSlabSectionsInModel() As Boolean

        End Function

        Public Function UpdateWaleSectionsInModel() As Boolean
        End Function

        ''' <summary>
        ''' Wales are exported as part of the supports, so this delegates to UpdateSupportsInModel
        ''' with anchor repositioning left on.
        ''' </summary>
        Public Function UpdateWaleSegmentsInModel() As Boolean
            UpdateSupportsInModel()

        End Function

        Public Function UpdateStagesInModel() As Boolean
        End Function

        ''' <summary>
        ''' Unlike the other exports, no reset of the model is done before the surfaces are
        ''' exported.
        ''' </summary>
        Public Function UpdateSurfacesInModel() As Boolean
            DeepExToHololensConverter.ExportSimple3dSurfacesToModel(DxLinkWrap.internalProject, Me)
        End Function

        ''' <summary>
        ''' Footings are cleared from the current model and re-exported from this project.
        ''' </summary>
        Public Function UpdateFootingsInModel() As Boolean
            DxLinkWrap.internalProject.CurrentModel.ResetFootings()
            DeepExToHololensConverter.ExportFootingsToModel(DxLinkWrap.internalProject.CurrentModel(), Me)
        End Function

        ''' <summary>
        ''' Bearing plate types are cleared and re-exported; UpdateAllInModel does this before the
        ''' supports.
        ''' </summary>
        Public Function UpdateBearingPlateTypesInModel() As Boolean
            DxLinkWrap.internalProject.CurrentModel.ResetBearingPlateTypes()
            DeepExToHololensConverter.ExportBearingPlateTypesToModel(DxLinkWrap.internalProject.CurrentModel(), Me)
        End Function


        ''' <summary>
        ''' Order matters here: topo points are pushed first, then the first surface's DTM is set
        ''' without a grid and the surfaces are pushed. Only after that is the initial DTM generated
        ''' and the surfaces exported. Surfaces3D must hold at least one entry.
        ''' </summary>
        Public Sub UpdateInitialSurfaceDTMsAndNodes()
            DxLinkWrap.UpdateTopoPoints(Me)
            Surfaces3D(0).SetSurfaceDTMwithoutGrid()
            DxLinkWrap.UpdateSurfaces(Me)
            GenerateInitialSurfaceDTM()
            UpdateSurfacesInModel()

        End Sub

        Public Function ModelSegmentsChanged() As Boolean

        End Function

        ''' <summary>
        ''' Builds the tag from the current counter and then increments it. For example, a counter
        ''' of 4 returns "WALL_SECTION_4" and leaves the counter at 5.
        ''' </summary>
        Public Function SetNextWallSectionTag() As String
            SetNextWallSectionTag = "WALL_SECTION_" & CounterNextWallSection
            CounterNextWallSection += 1
        End Function

        ''' <summary>
        ''' Linear search that returns the first segment whose Tag matches exactly. iWP is written
        ''' only on a match and keeps its incoming value otherwise.
        ''' </summary>
        Public Function GetWallSegmentByTag(ByRef tag As String, Optional ByRef iWP As Integer = -1) As WallSegment
            If WallPerimeters.Count = 0 Then Return Nothing
            For i_WP = 0 To WallPerimeters.Count - 1
                For i_SEG = 0 To WallPerimeters(i_WP).SEGS.Count - 1
                    If WallPerimeters(i_WP).SEGS(i_SEG).Tag = tag Then
                        iWP = i_WP
                        Return WallPerimeters(i_WP).SEGS(i_SEG)
                    End If
                Next
            Next
            Return Nothing
        End Function

        Public Function GetSegmentDxByTag(tag As String) As WallSegmentDx
            Return DxLinkWrap.internalProject.CurrentModel.FindSegmentByTag(tag)
        End Function

        ''' <summary>
        ''' Searches only the one segment WP(WPindex).SEGS(iSEG), comparing tags case-insensitively
        ''' through ToUpper.
        ''' </summary>
        Public Function GetWallItemDXByTag(ByRef valTAG As String, ByRef WP As List(Of WallPerimeter), ByRef WPindex As Integer, ByRef iSEG As Integer, ByRef P3 As Project3D_Deep) As WallItemDx
            If WP.Count = 0 Then Return Nothing
            If WPindex > WP.Count - 1 Then Return Nothing
            Dim ITlist As New List(Of WallItemDx)
            ITlist = WP(WPindex).SEGS(iSEG).GetItemList(P3)
            If ITlist.Count > 0 Then
                For i_WI = 0 To ITlist.Count - 1
                    If valTAG.ToUpper = ITlist(i_WI).Tag.ToUpper Then
                        Return ITlist(i_WI)
                    End If
                Next
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' iITEM receives the item's position in the list returned by GetItemList, and is left
        ''' unchanged when no item matches.
        ''' </summary>
        Public Function GetWallItemDXByTag(ByRef valTAG As String, ByRef WSEG As WallSegment, ByRef P3 As Project3D_Deep, Optional ByRef iITEM As Integer = -1) As WallItemDx
            If WSEG Is Nothing Then Return Nothing
            Dim ITlist As New List(Of WallItemDx)
            ITlist = WSEG.GetItemList(P3)
            If ITlist.Count > 0 Then
                For i_WI = 0 To ITlist.Count - 1
                    If valTAG.ToUpper = ITlist(i_WI).Tag.ToUpper Then
                        iITEM = i_WI
                        Return ITlist(i_WI)
                    End If
                Next
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Scans every segment of every perimeter for an item tag, case-insensitively. On a miss
        ''' both indexes are set to -1, but an empty WP list returns before they are touched.
        ''' </summary>
        Public Function FindWallItemDXByTag(ByRef valTAG As String, ByRef WP As List(Of WallPerimeter), ByRef WPindex As Integer, ByRef iSEG As Integer) As WallItemDx
            If WP.Count = 0 Then Return Nothing
            For i_WP = 0 To WP.Count - 1
                For i_SEG = 0 To WP(i_WP).SEGS.Count - 1
                    Dim ITlist As New List(Of WallItemDx)
                    ITlist = WP(i_WP).SEGS(i_SEG).GetItemList(Me)
                    If ITlist.Count > 0 Then
                        For i_WI = 0 To ITlist.Count - 1
                            If valTAG.ToUpper = ITlist(i_WI).Tag.ToUpper Then
                                WPindex = i_WP
                                iSEG = i_SEG
                                Return ITlist(i_WI)
                            End If
                        Next
                    End If
                Next
            Next
            WPindex = -1
            iSEG = -1
            Return Nothing
        End Function

        ''' <summary>
        ''' Same scan as FindWallItemDXByTag, but it compares item names instead of tags.
        ''' </summary>
        Public Function FindWallItemDXByName(ByRef valNAME As String, ByRef WP As List(Of WallPerimeter), ByRef WPindex As Integer, ByRef iSEG As Integer) As WallItemDx
            If WP.Count = 0 Then Return Nothing
            For i_WP = 0 To WP.Count - 1
                For i_SEG = 0 To WP(i_WP).SEGS.Count - 1
                    Dim ITlist As New List(Of WallItemDx)
                    ITlist = WP(i_WP).SEGS(i_SEG).GetItemList(Me)
                    If ITlist.Count > 0 Then
                        For i_WI = 0 To ITlist.Count - 1
                            If valNAME.ToUpper = ITlist(i_WI).Name.ToUpper Then
                                WPindex = i_WP
                                iSEG = i_SEG
                                Return ITlist(i_WI)
                            End If
                        Next
                    End If
                Next
            Next
            WPindex = -1
            iSEG = -1
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the segment that owns the item with the given tag, not the item itself. WPindex
        ''' is set only when a match is found.
        ''' </summary>
        Public Function GetWallSegmentWithWallItemDXByTag(ByRef valTAG As String, ByRef WP As List(Of WallPerimeter), ByRef WPindex As Integer) As WallSegment
            If WP.Count = 0 Then Return Nothing
            For i_WP = 0 To WP.Count - 1
                If WP(i_WP).SEGS.Count = 0 Then Continue For
                For i_SEG = 0 To WP(i_WP).SEGS.Count - 1
                    Dim ITlist As New List(Of WallItemDx)
                    ITlist = WP(i_WP).SEGS(i_SEG).GetItemList(Me)
                    If ITlist.Count > 0 Then
                        For i_WI = 0 To ITlist.Count - 1
                            If valTAG.ToUpper = ITlist(i_WI).Tag.ToUpper Then
                                WPindex = i_WP
                                Return WP(i_WP).SEGS(i_SEG)
                            End If
                        Next
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Post-increment counter: it returns the current value and then advances it. A counter of
        ''' 7 returns 7 and leaves 8. The footing, bearing plate and geo-section counters below
        ''' follow the same rule.
        ''' </summary>
        Public Function GetNextAvailablePerimeterIndex() As Integer
            Dim RES = CounterNextWallPerimeter
            CounterNextWallPerimeter += 1
            Return RES
        End Function

        Public Function GetNextAvailableFootingIndex() As Integer
            Dim RES = CounterNextFooting
            CounterNextFooting += 1
            Return RES
        End Function

        Public Function GetNextAvailableBearingPlateIndex() As Integer
            Dim RES = CounterNextBearingPlate
            CounterNextBearingPlate += 1
            Return RES
        End Function

        Public Function GetNextAvailableGeoSectionIndex() As Integer
            Dim RES = CounterNextGeoSection
            CounterNextGeoSection += 1
            Return RES
        End Function

        ''' <summary>
        ''' Consumes one geo-section index. A counter of 3 gives "GEOS_3".
        ''' </summary>
        Public Function GetNextGeoSectionTag() As String
            Dim tag = "GEOS_" & GetNextAvailableGeoSectionIndex()
            Return tag
        End Function

        ''' <summary>
        ''' Starts at index 1, so Borings(0) is never given an id. Each boring without a positive
        ''' DataBaseId gets the next counter value negated. For example, a counter of 2 becomes 3
        ''' and the boring gets -3, which keeps these ids apart from positive ones.
        ''' </summary>
        Public Sub SetBoringCounters()
            For i = 1 To Borings.Count - 1
                If Borings(i).DataBaseId <= 0 Then
                    CounterBoringDBID += 1 : Borings(i).DataBaseId = -CounterBoringDBID
                End If
            Next
        End Sub

        ''' <summary>
        ''' Clears references that point past the end of their lists. SPT indexes on borings (from
        ''' index 1) and CPT indexes on design sections are set to -1 when greater than the last
        ''' valid index. Only the upper bound is checked.
        ''' </summary>
        Public Sub ExamineSPTCPTrecordIndexes()
            Dim nsp As Integer = SPT_Records.Count - 1
            Dim ncp As Integer = CPTlogs.Count - 1
            Dim nbr As Integer = Borings.Count - 1
            For iBR = 1 To nbr
                If Borings(iBR).SPTindex > nsp Then Borings(iBR).SPTindex = -1
            Next
            For Each Ds In DesignSections
                If Ds.CPTindex > ncp Then Ds.CPTindex = -1
            Next
        End Sub

        ''' <summary>
        ''' Replaces the linked project with an empty one and clears both update flags, so the next
        ''' load starts from scratch.
        ''' </summary>
        Public Sub InitializeAsNew()
            DxLinkWrap.internalProject = New DeepExLink.DeepExProject()

            DxLinkWrap.wallPerimetersUpdated = False
            DxLinkWrap.wallTemplatesUpdated = False
        End Sub

        Public Sub InitializeFromProject()
            DxLinkWrap.UpdateFromProject(Me)
            DxLinkWrap.updateWallTemplates(Me)
        End Sub

        ''' <summary>
        ''' Starts from a fresh project and tries the save file first, falling back to building from
        ''' P3. Wall templates are pushed only if the flag that InitializeAsNew cleared was not set
        ''' again during loading.
        ''' </summary>
        Public Sub InitializeFromFile(ByRef P3 As Project3D_Deep)
            InitializeAsNew()
            If Not DxLinkWrap.UpdateFromSaveFile() Then
                DxLinkWrap.UpdateFromProject(P3)
            End If
            If Not DxLinkWrap.wallTemplatesUpdated Then
                DxLinkWrap.updateWallTemplates(Me)
            End If
        End Sub

        ''' <summary>
        ''' Writes the XML only when saving beside projects is enabled and wall perimeters were
        ''' updated. When saving is enabled but perimeters were not updated, nothing is printed and
        ''' the function returns the Boolean default of False.
        ''' </summary>
        Public Function SaveNextToProject() As Boolean
            If fl_SaveBesideProjects Then
                If DxLinkWrap.wallPerimetersUpdated Then
                    If DxLinkWrap.ExportProjectToXML() Then
                        Console.WriteLine("Project Saved")
                        Return True
                    Else
                        Console.WriteLine("Project save failed")
                        Return False
                    End If
                End If
            Else
                Console.WriteLine("External save disabled.")
            End If
        End Function

        ''' <summary>
        ''' Appends one CRLF-terminated counter per line, but only for counters that exist at
        ''' version MyVER. The write order must match FromString exactly. For example, MyVER 17.15
        ''' writes five lines: perimeter, bracing line, strut, anchor and wale segment counters.
        ''' </summary>
        Public Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            If MyVER >= 17.08 Then ToString &= CounterNextWallPerimeter & vbCrLf

            If MyVER >= 17.11 Then ToString &= CounterNextBracingLine & vbCrLf

            If MyVER >= 17.15 Then
                ToString &= CounterNextStrut3D & vbCrLf
                ToString &= CounterNextAnchor3D & vbCrLf
                ToString &= CounterNextWaleSegment & vbCrLf
            Else

            End If

            If MyVER >= 17.16 Then ToString &= CounterNextWallSection & vbCrLf

            If MyVER >= 17.18 Then ToString &= CounterNextStrutLengthPoint & vbCrLf

            If MyVER >= 18.12 Then ToString &= CounterNextSlab3D & vbCrLf


            If MyVER >= 18.13 Then ToString &= CounterNextWallItem & vbCrLf
            If MyVER >= 18.16 Then ToString &= CounterNextBearingPlate & vbCrLf

            Return ToString
        End Function

        '///////////////read/////////////////

        Public Sub FromString(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            ' Reads counters in the same order and under the same version thresholds as ToString.
            ' For older versions, only the perimeter and bracing line counters are reset to 0; the
            ' other counters keep whatever value they already had.
            If MyVER >= 17.08 Then CounterNextWallPerimeter = GetTextToCharNew(e, n, vbCrLf) Else CounterNextWallPerimeter = 0

            If MyVER >= 17.11 Then CounterNextBracingLine = GetTextToCharNew(e, n, vbCrLf) Else CounterNextBracingLine = 0

            If MyVER >= 17.15 Then
                CounterNextStrut3D = GetTextToCharNew(e, n, vbCrLf)
                CounterNextAnchor3D = GetTextToCharNew(e, n, vbCrLf)
                CounterNextWaleSegment = GetTextToCharNew(e, n, vbCrLf)
            Else

            End If
            If MyVER >= 17.16 Then CounterNextWallSection = GetTextToCharNew(e, n, vbCrLf)

            If MyVER >= 17.18 Then CounterNextStrutLengthPoint = GetTextToCharNew(e, n, vbCrLf)

            If MyVER >= 18.12 Then CounterNextSlab3D = GetTextToCharNew(e, n, vbCrLf)

            If MyVER >= 18.13 Then CounterNextWallItem = GetTextToCharNew(e, n, vbCrLf)
            If MyVER >= 18.16 Then CounterNextBearingPlate = GetTextToCharNew(e, n, vbCrLf)

        End Sub

        ''' <summary>
        ''' Searches the bracing lines of every segment, comparing tags case-insensitively. Both
        ''' indexes are set only when a match is found, and the method returns Nothing if
        ''' WallPerimeters itself is Nothing.
        ''' </summary>
        Public Function GetBracingLineByTag(ByRef TAG As String, Optional ByRef WP_Index As Integer = -1, Optional ByRef WSEG_Indx As Integer = -1) As BracingLine3D
            If WallPerimeters Is Nothing Then Return Nothing
            For I_WPER = 0 To WallPerimeters.Count - 1
                For I_WSEG = 0 To WallPerimeters(I_WPER).SEGS.Count - 1
                    If WallPerimeters(I_WPER).SEGS(I_WSEG).BracingLines.Count > 0 Then
                        For I_Br = 0 To WallPerimeters(I_WPER).SEGS(I_WSEG).BracingLines.Count - 1
                            If WallPerimeters(I_WPER).SEGS(I_WSEG).BracingLines(I_Br).Tag.ToUpper = TAG.ToUpper Then
                                WP_Index = I_WPER
                                WSEG_Indx = I_WSEG
                                Return WallPerimeters(I_WPER).SEGS(I_WSEG).BracingLines(I_Br)
                            End If
                        Next
                    End If
                Next
            Next
            Return Nothing
        End Function
    End Class
End Module
End Namespace
