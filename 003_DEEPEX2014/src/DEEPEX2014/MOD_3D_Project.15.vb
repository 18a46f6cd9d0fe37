' Keeps the perimeter points of walls, wales and 3D perimeters linked to model nodes, removes
' items whose points no longer resolve to a node, and manages construction stages across the
' project's staged collections. Each point carries both a tag (NodeTAG) and an index (N1) and is
' looked up in NODES_VAR when IsVAR is set, otherwise in NODES. The tag routines rewrite tags from
' N1, while the index routines rewrite N1 from tags. HandleItemsWithoutMatchingTags chains the
' deletion passes with strut, anchor and connection cleanup and model updates. AddStage and
' DeleteStage change every staged list together, and the finite element model is rebuilt through
' UpdateFromProject3D only when 3D FEM is enabled for the program and the project.
Imports DeepEx
Imports System.Linq
Imports MathNet.Numerics.Distributions
Imports System.Text.Json.Serialization

Imports System.Windows.Forms.VisualStyles.VisualStyleElement.StartPanel
Imports Elegant.Ui

Imports DeepEx.ModMain_Deepex
Imports DeepEx.MOD_Materials

Imports DeepEx.MODdxfread

Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep


        ''' <summary>
        ''' Visits every bolt of every item in every utility network and gives only bolts with an
        ''' empty tag a new one from GetNextTunnelBoltTag, so existing tags are kept and a second
        ''' run changes nothing.
        ''' </summary>
        Public Sub SetMissingTunnelBoltTags()

            For Each MyNetwork In UtilityNetworks
                For Each MyItem In MyNetwork.Items
                    For Each MyBolt In MyItem.Bolts
                        If MyBolt.Tag = "" Then
                            MyBolt.Tag = GetNextTunnelBoltTag()
                        End If
                    Next
                Next
            Next

        End Sub

        ''' <summary>
        ''' Applies the per-perimeter tag routine to each wall perimeter with the same
        ''' OptOnlyMissing choice.
        ''' </summary>
        Public Sub SetWallPerimeter3DInfoTags(OptOnlyMissing As Boolean)
            For Each MyPerimeter In WallPerimeters
                SetWallPerimeter3DPointInfoTags(MyPerimeter, OptOnlyMissing)
            Next

        End Sub

        ''' <summary>
        ''' N1 is treated as the authority in both modes and the tag follows it. With
        ''' OptOnlyMissing, a start or end point is retagged only when its tag is empty or its tag
        ''' no longer looks up to the same index as N1. Without it, every start and end point of
        ''' every segment is retagged.
        ''' </summary>
        Public Sub SetWallPerimeter3DPointInfoTags(ByRef p As WallPerimeter, OptOnlyMissing As Boolean)
            If OptOnlyMissing Then
                'opt only missing
                For Each MySeg In p.SEGS
                    'if missing and if Not matching index, upscale nodes appropriately
                    If MySeg.StartPT.NodeTAG = "" Then
                        SetPerimeterPointInfoTagFromIndex(MySeg.StartPT)
                    Else
                        ' A non-empty tag that resolves to another node, or to none, is stale and
                        ' is regenerated from N1.
                        If Not Me.PerimeterPointInfoTagMatchesIndex(MySeg.StartPT) Then
                            SetPerimeterPointInfoTagFromIndex(MySeg.StartPT)
                        End If
                    End If
                    If MySeg.EndPT.NodeTAG = "" Then
                        SetPerimeterPointInfoTagFromIndex(MySeg.EndPT)
                    Else
                        If Not Me.PerimeterPointInfoTagMatchesIndex(MySeg.EndPT) Then
                            SetPerimeterPointInfoTagFromIndex(MySeg.EndPT)
                        End If
                    End If
                Next
            Else
                'do all 
                For Each MySeg In p.SEGS
                    SetPerimeterPointInfoTagFromIndex(MySeg.StartPT)
                    SetPerimeterPointInfoTagFromIndex(MySeg.EndPT)
                Next
            End If

        End Sub
        ''' <summary>
        ''' Runs the single-wale tag routine for each wale segment in WaleSegments.
        ''' </summary>
        Public Sub SetWaleSegments3DPointInfoTags(OptOnlyMissing As Boolean)
            For Each MySeg In WaleSegments
                SetWaleSegment3DPointInfoTags(MySeg, OptOnlyMissing)
            Next
        End Sub

        ''' <summary>
        ''' Uses the same rule as the wall perimeter version, applied to the one start point and one
        ''' end point of a wale.
        ''' </summary>
        Public Sub SetWaleSegment3DPointInfoTags(ByRef s As WaleSegment, OptOnlyMissing As Boolean)
            If OptOnlyMissing Then
                'opt only missing
                'if missing and if Not matching index, upscale nodes appropriately
                If s.StartPT.NodeTAG = "" Then
                    SetPerimeterPointInfoTagFromIndex(s.StartPT)
                Else
                    If Not Me.PerimeterPointInfoTagMatchesIndex(s.StartPT) Then
                        SetPerimeterPointInfoTagFromIndex(s.StartPT)
                    End If
                End If
                If s.EndPT.NodeTAG = "" Then
                    SetPerimeterPointInfoTagFromIndex(s.EndPT)
                Else
                    If Not Me.PerimeterPointInfoTagMatchesIndex(s.EndPT) Then
                        SetPerimeterPointInfoTagFromIndex(s.EndPT)
                    End If
                End If
            Else
                'do all 

                SetPerimeterPointInfoTagFromIndex(s.StartPT)
                SetPerimeterPointInfoTagFromIndex(s.EndPT)
            End If

        End Sub

        ''' <summary>
        ''' Runs the point tag routine for each perimeter in Perimeters3D.
        ''' </summary>
        Public Sub SetPerimeter3DInfoTags(OptOnlyMissing As Boolean)
            For Each MyPerimeter In Perimeters3D
                SetPerimeter3DPointInfoTags(MyPerimeter, OptOnlyMissing)
            Next

        End Sub

        ''' <summary>
        ''' A 3D perimeter holds its points directly in PTS rather than as segment pairs, so each
        ''' point is checked once here.
        ''' </summary>
        Public Sub SetPerimeter3DPointInfoTags(ByRef p As Perimeter3D, OptOnlyMissing As Boolean)
            If OptOnlyMissing Then
                'opt only missing
                For Each MySeg In p.PTS
                    'if missing and if Not matching index, upscale nodes appropriately
                    If MySeg.NodeTAG = "" Then
                        SetPerimeterPointInfoTagFromIndex(MySeg)
                    Else
                        If Not Me.PerimeterPointInfoTagMatchesIndex(MySeg) Then
                            SetPerimeterPointInfoTagFromIndex(MySeg)
                        End If
                    End If

                Next
            Else
                'do all 
                For Each MySeg In p.PTS
                    SetPerimeterPointInfoTagFromIndex(MySeg)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Writes the tag of the node at index N1, taken from NODES_VAR for variable points and
        ''' from NODES otherwise. This is the reverse of SetPerimeterPointInfoIndexFromTag.
        ''' </summary>
        Public Sub SetPerimeterPointInfoTagFromIndex(ByRef p As PerimeterPointInfo)
            If p.IsVAR Then
                p.NodeTAG = NODE_VAR.ReturnNodeTagFromIndex(NODES_VAR, p.N1)
            Else
                p.NodeTAG = NODE.ReturnNodeTagFromIndex(NODES, p.N1)
            End If
        End Sub

        ''' <summary>
        ''' Writes to N1 whatever index the tag lookup returns. A negative value is stored as is,
        ''' and the cleanup routines below treat a negative lookup as a node missing from the model.
        ''' </summary>
        Public Sub SetPerimeterPointInfoIndexFromTag(ByRef p As PerimeterPointInfo)
            If p.IsVAR Then
                p.N1 = NODE_VAR.ReturnNodeIndexFromTag(NODES_VAR, p.NodeTAG)
            Else
                p.N1 = NODE.ReturnNodeIndexFromTag(NODES, p.NodeTAG)
            End If
        End Sub

        ''' <summary>
        ''' Refreshes N1 from the tag for every point of one 3D perimeter.
        ''' </summary>
        Public Sub SetPerimeter3DPointInfoNodeIndexes(ByRef p As Perimeter3D)
            For Each MyPT In p.PTS
                SetPerimeterPointInfoIndexFromTag(MyPT)
            Next

        End Sub

        ''' <summary>
        ''' Looks the tag up in the list chosen by IsVAR and compares the result with N1. A tag that
        ''' no longer resolves gives a negative index and so matches only if N1 holds that same
        ''' value.
        ''' </summary>
        Public Function PerimeterPointInfoTagMatchesIndex(ByRef p As PerimeterPointInfo) As Boolean
            Dim tmpIndex As Integer
            If p.IsVAR Then
                tmpIndex = NODE_VAR.ReturnNodeIndexFromTag(NODES_VAR, p.NodeTAG)
            Else
                tmpIndex = NODE.ReturnNodeIndexFromTag(NODES, p.NodeTAG)
            End If
            If p.N1 <> tmpIndex Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Refreshes indexes from tags for 3D perimeters, wall perimeters and wales. The three
        ''' passes touch separate collections and do not depend on each other.
        ''' </summary>
        Public Sub SetPointInfoIndexesFromTags()

            SetPerimeter3DInfoIndexes()
            SetWallPerimeters3DInfoIndexes()
            SetWaleSegments3DInfoIndexes()
        End Sub
        Public Sub SetPerimeter3DInfoIndexes()
            For Each MyPerimeter In Perimeters3D
                SetPerimeter3DPointInfoNodeIndexes(MyPerimeter)
            Next
        End Sub

        ''' <summary>
        ''' Builds a new Node3D from the point's tag rather than from N1, and returns Nothing when
        ''' the tag does not resolve. Name holds the found index as text. For variable nodes Z is a
        ''' per-stage array: with an upper bound of 3 and MyN = 5, Math.Min gives 3 and Z(3) is
        ''' used, while MyN = 1 uses Z(1). Fixed nodes copy their single Z and ignore MyN.
        ''' </summary>
        Public Function ReturnNode3DfromPerimeterPointInfo(ByRef p As PerimeterPointInfo, Optional ByRef MyN As Integer = 0) As Node3D
            Dim myindex As Integer
            If p.IsVAR Then
                myindex = NODE_VAR.ReturnNodeIndexFromTag(NODES_VAR, p.NodeTAG)
                If myindex < 0 Then
                    Return Nothing
                Else
                    Dim retnode As New Node3D
                    retnode.X = NODES_VAR(myindex).X
                    retnode.Y = NODES_VAR(myindex).Y
                    ' Z is taken from stage MyN, limited to the last stage of the node.
                    Dim mynstages As Integer = Math.Min(NODES_VAR(myindex).Z.GetUpperBound(0), MyN)
                    retnode.Z = NODES_VAR(myindex).Z(mynstages)
                    retnode.Name = CStr(myindex)
                    Return retnode
                End If
            Else
                myindex = NODE.ReturnNodeIndexFromTag(NODES, p.NodeTAG)
                If myindex < 0 Then
                    Return Nothing
                Else
                    Dim retnode As New Node3D
                    retnode.Name = CStr(myindex)
                    retnode.X = NODES(myindex).X
                    retnode.Y = NODES(myindex).Y
                    retnode.Z = NODES(myindex).Z
                    Return retnode
                End If
            End If

        End Function

        ''' <summary>
        ''' Runs the per-perimeter index refresh for each wall perimeter.
        ''' </summary>
        Public Sub SetWallPerimeters3DInfoIndexes()
            For Each MyPerimeter In WallPerimeters
                SetWallPerimeter3DInfoIndexes(MyPerimeter)
            Next

        End Sub

        ''' <summary>
        ''' Refreshes N1 from the tag for both end points of every segment of one wall perimeter.
        ''' </summary>
        Public Sub SetWallPerimeter3DInfoIndexes(ByRef w As WallPerimeter)
            For Each MySeg In w.SEGS
                SetPerimeterPointInfoIndexFromTag(MySeg.StartPT)
                SetPerimeterPointInfoIndexFromTag(MySeg.EndPT)
            Next
        End Sub
        ''' <summary>
        ''' Runs the single-wale index refresh for each wale segment.
        ''' </summary>
        Public Sub SetWaleSegments3DInfoIndexes()
            For Each MySeg In WaleSegments
                SetWaleSegment3DInfoIndexes(MySeg)
            Next
        End Sub

        Public Sub SetWaleSegment3DInfoIndexes(ByRef w As WaleSegment)
            SetPerimeterPointInfoIndexFromTag(w.StartPT)
            SetPerimeterPointInfoIndexFromTag(w.EndPT)
        End Sub
        ''' <summary>
        ''' Returns the tag for index N1 without changing the point, using the same NODES or
        ''' NODES_VAR choice as the setters.
        ''' </summary>
        Public Function ReturnPointInfoTag(ByRef p As PerimeterPointInfo) As String
            If p.IsVAR = False Then
                Return NODE.ReturnNodeTagFromIndex(NODES, p.N1)
            Else
                Return NODE_VAR.ReturnNodeTagFromIndex(NODES_VAR, p.N1)
            End If
        End Function

        ''' <summary>
        ''' Returns the index for the point's tag without changing N1. The deletion passes below
        ''' rely on a negative result meaning that the node is gone.
        ''' </summary>
        Public Function ReturnPointIndexFromTag(ByRef p As PerimeterPointInfo) As Integer
            If p.IsVAR = False Then
                Return NODE.ReturnNodeIndexFromTag(NODES, p.NodeTAG)
            Else
                Return NODE_VAR.ReturnNodeIndexFromTag(NODES_VAR, p.NodeTAG)
            End If
        End Function


        ''' <summary>
        ''' Removes wales, wall segments and perimeter points whose nodes are gone before the strut,
        ''' anchor and connection cleanup runs, so those steps see only the wales that survive.
        ''' Removing wales shifts their list positions, so the waler indexes of struts and anchors
        ''' are re-derived from tags after the deletions. Nodes, surfaces, wall perimeters and
        ''' supports are then updated in that order.
        ''' </summary>
        Public Sub HandleItemsWithoutMatchingTags()
            'handle deleted nodes from indexing
            HandleDeletedWalesNodeTags()
            HandleDeletedWallSegmentsNodeTags()
            HandlePerimeter3DNodeTags()

            'delete struts that are not connecting
            HandleNotConnectingStruts()
            SetStrut3DwalerIndexFromTags(Struts3D)
            Anchor3D.RemoveAnchorsThatAreNotAttached(Anchors3D, Me)
            SetAnchor3DWalerindexesFromTags(Anchors3D, False)
            'handle broken connections by deleting them if either node isn't in model
            SteelConnectionGenerator.RemoveNonMatchingConnections(SteelConnections, WaleSegments, Struts3D)

            'for each node
            UpdateNodesInModel()
            'update surfaces
            UpdateSurfacesInModel()
            'update wallperimeters
            UpdateWallPerimetersInModel()
            'update supports
            UpdateSupportsInModel(False)

        End Sub

        ''' <summary>
        ''' Walks the list backwards so that RemoveAt does not skip the element that follows a
        ''' removed one. A wale is removed when either its start or its end tag no longer resolves.
        ''' </summary>
        Public Sub HandleDeletedWalesNodeTags()
            If WaleSegments.Count = 0 Then Exit Sub
            For I = WaleSegments.Count - 1 To 0 Step -1
                If Me.ReturnPointIndexFromTag(WaleSegments(I).StartPT) < 0 Then
                    'delete wale
                    WaleSegments.RemoveAt(I)
                Else
                    If Me.ReturnPointIndexFromTag(WaleSegments(I).EndPT) < 0 Then
                        'delete wale
                        WaleSegments.RemoveAt(I)
                    Else
                        'both pts still in model
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Cleans the segments of each wall perimeter first, then removes a perimeter left with no
        ''' segments. The backward loop keeps indexes valid during removal.
        ''' </summary>
        Public Sub HandleDeletedWallSegmentsNodeTags()
            If WallPerimeters.Count = 0 Then Exit Sub
            For I = WallPerimeters.Count - 1 To 0 Step -1
                HandleDeletedWallSegmentsNodeTags(WallPerimeters(I))
                If WallPerimeters(I).SEGS.Count = 0 Then
                    'delete perimeter
                    WallPerimeters.RemoveAt(I)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Removes a segment when either end point's tag fails to resolve. The backward loop keeps
        ''' the remaining indexes valid.
        ''' </summary>
        Public Sub HandleDeletedWallSegmentsNodeTags(ByRef w As WallPerimeter)
            If w.SEGS.Count = 0 Then Exit Sub
            For I = w.SEGS.Count - 1 To 0 Step -1
                If Me.ReturnPointIndexFromTag(w.SEGS(I).StartPT) < 0 Then
                    'delete segment
                    w.SEGS.RemoveAt(I)
                Else
                    If Me.ReturnPointIndexFromTag(w.SEGS(I).EndPT) < 0 Then
                        'delete segment
                        w.SEGS.RemoveAt(I)
                    Else
                        'both pts still in model
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Removes each 3D perimeter that has no points left after its missing points are dropped.
        ''' </summary>
        Public Sub HandlePerimeter3DNodeTags()
            If Perimeters3D.Count = 0 Then Exit Sub
            For I = Perimeters3D.Count - 1 To 0 Step -1
                HandlePerimeter3DNodeTags(Perimeters3D(I))
                If Perimeters3D(I).PTS.Count = 0 Then
                    'delete perimeter
                    Perimeters3D.RemoveAt(I)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Drops every point whose tag does not resolve, keeping the others in their original
        ''' order.
        ''' </summary>
        Public Sub HandlePerimeter3DNodeTags(ByRef w As Perimeter3D)
            If w.PTS.Count = 0 Then Exit Sub
            For I = w.PTS.Count - 1 To 0 Step -1
                If Me.ReturnPointIndexFromTag(w.PTS(I)) < 0 Then
                    'delete point
                    w.PTS.RemoveAt(I)
                Else
                    'point still in model

                End If
            Next
        End Sub
        ''' <summary>
        ''' Runs the strut removal on Struts3D with the arguments 0, 2, 3 and 2, in that order.
        ''' </summary>
        Public Sub HandleNotConnectingStruts()

            WaleSegment.DeleteStrutsNotConnectedToStrutsAtEndOrStart(Struts3D, 0)
            WaleSegment.DeleteStrutsNotConnectedToStrutsAtEndOrStart(Struts3D, 2)
            WaleSegment.DeleteStrutsNotConnectedToStrutsAtEndOrStart(Struts3D, 3)
            WaleSegment.DeleteStrutsNotConnectedToStrutsAtEndOrStart(Struts3D, 2)
        End Sub

        ''' <summary>
        ''' Compares stage MyN with stage MyN - 1. It returns 2 for stage 0 or when the surfaces
        ''' differ, otherwise the strut comparison result if that is 1 or more, and otherwise 0. For
        ''' example, with MyN = 3, matching surfaces and a strut result of 0, it returns 0. MyN is
        ''' not modified.
        ''' </summary>
        Public Function ChangeTypeFromPreviousStage(ByRef MyN As Integer) As Integer

            ' Struts3D, Surfaces3D, Water3D , anchors3d, wales3d, slabs3d

            If MyN = 0 Then Return 2
            Dim sameWithPreviousSurface As Boolean = Surface3D.IsSameFromStage(Surfaces3D, MyN - 1, MyN)
            If Not sameWithPreviousSurface Then Return 2
            Dim sameWithPreviousStrut As Integer = Strut3DD.IsSameWithPrevious(Struts3D, MyN - 1, MyN)
            If sameWithPreviousStrut >= 1 Then Return sameWithPreviousStrut
            Return 0


        End Function

        ''' <summary>
        ''' The optional initial surface check runs first. Then matching start and end nodes of 3D
        ''' perimeters are cleared. Only the first surface with Type 0 is extended to the current
        ''' stage count, because of the Exit For, and struts, wales and ground anchors are then
        ''' rechecked against the final count.
        ''' </summary>
        Public Sub PerformStageConsistencyCheck3DFEM(Optional OptAskSurfaceChangeB As Boolean = False, Optional OptCheckInitialSurface As Boolean = False)


            If OptCheckInitialSurface Then
                CheckInitialSurface(OptAskSurfaceChangeB)
            End If
            Perimeter3DclearMatchingStartEndNodes()
            Dim tmpmaxNum = MaxNumberOfStages()
            For Each mySurface In Surfaces3D
                If mySurface.Type = 0 Then
                    mySurface.AdjustStagesToNMAX(tmpmaxNum)
                    Exit For
                End If
            Next
            ' The count is read again because the surface adjustment above can change what
            ' MaxNumberOfStages returns.
            tmpmaxNum = MaxNumberOfStages()

            For Each strut In Struts3D
                strut.RecheckStages(tmpmaxNum)
            Next
            For Each wale In WaleSegments
                wale.RecheckStages(tmpmaxNum)
            Next

            ' only ground anchors have stages for now
            For Each groundanchor In Anchors3D
                groundanchor.RecheckStages(tmpmaxNum)
            Next
        End Sub


        ''' <summary>
        ''' Suggests a new initial ground elevation from two sources. The first source applies when
        ''' surface 0 is at zero at stage 0 and surface 1 is above zero there. The second applies
        ''' when the last layer in MyLayers lies above surface 0, and this check does not require
        ''' zero. If both hold, the higher value wins. If only the boring holds, MyLayers(1).EL is
        ''' used. For example, with surface 0 at 0, surface 1 at 2 and the last layer at 3, the
        ''' suggestion is 3. Any exception, such as too few surfaces or layers, is swallowed and
        ''' nothing changes.
        ''' </summary>
        Public Sub CheckInitialSurface(OptAskSurfaceChangeB As Boolean)
            Try
                Dim NEwSurfacePossible As Boolean = False
                Dim NewgwSuggestion As Double
                If Surfaces3D(0).Zuser(0) = 0 Then
                    If Surfaces3D.Count > 1 Then
                        If Surfaces3D(1).Zuser(0) > 0 Then
                            NEwSurfacePossible = True
                            NewgwSuggestion = Surfaces3D(1).Zuser(0)
                        End If
                    End If
                End If
                Dim myboring = Borings(Me.SoilStratigraphy3DFEM.BoringIndex)
                If myboring.MyLayers(myboring.MyLayers.Count - 1).EL > Surfaces3D(0).Zuser(0) Then
                    If NEwSurfacePossible Then
                        NewgwSuggestion = Math.Max(NewgwSuggestion, myboring.MyLayers(myboring.MyLayers.Count - 1).EL)
                    Else
                        NewgwSuggestion = myboring.MyLayers(1).EL
                    End If
                    NEwSurfacePossible = True
                End If
                If NEwSurfacePossible Then
                    'suggest new surface change

                    Dim AskMsgB As Boolean = False
                    ' When OptAskSurfaceChangeB is false, the change is applied without prompting.
                    If OptAskSurfaceChangeB Then
                        Dim myquestionMsg As String = "The initial ground elevation was at zero but the boring layers or excavation are higher. "
                        myquestionMsg += " Would you like to reset the initial ground elevation to EL. " & Math.Round(NewgwSuggestion, 3) & Me.GeneralInfo.UnitL & "?"
                        If MsgBox(myquestionMsg, MsgBoxStyle.YesNo, MyProgName & ": Initial ground elevation consistency check") = MsgBoxResult.Yes Then
                            AskMsgB = True
                        End If
                    Else
                        AskMsgB = True

                    End If
                    If AskMsgB Then
                        ' new ground elevation chosen
                        Surfaces3D(0).Z = NewgwSuggestion
                        For i = 0 To Surfaces3D(0).Zuser.GetUpperBound(0)
                            Surfaces3D(0).Zuser(i) = NewgwSuggestion
                        Next
                        'change min Z to the project bottom
                        Me.FEM3D_modelproperties.Zmin = ReturnProjectBottom(True)
                        Me.AdjustFEMBoundariesForNodes()
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Reports whether a finite element model object exists, whether or not it has been
        ''' calculated.
        ''' </summary>
        Public Function HasFEM3DInput() As Boolean
            If IsNothing(systematic3d) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Does nothing when there is no model yet, or when FEM is switched off globally or for
        ''' this project. That guard lets the update codes that reuse the previous model's surfaces
        ''' find an existing model.
        ''' </summary>
        Public Sub update3DFEM(ByRef updateType As Integer)
            If IsNothing(systematic3d) Then Exit Sub
            If Enable_FEM3D = False Or Me.FEM3D_modelproperties.UseFEM3D = False Then Exit Sub
            UpdateFromProject3D(updateType)
        End Sub

        ''' <summary>
        ''' Resizes the stage property list first, then rebuilds systematic3d from Project3D. Codes
        ''' 0 and 4 build from scratch. Code 3 passes two True flags. Codes 1, 2, 5 to 8, 10, 11 and
        ''' 33 reuse the previous StageSurfaces and WaterSurfaces. Code 9 and any unlisted code keep
        ''' the existing model.
        ''' </summary>
        Friend Sub UpdateFromProject3D(ByRef updatetypeTypes As Integer)

            UpdateStagePropertiesFEM()
            Select Case updatetypeTypes
                Case 0                                          'generate everything
                    systematic3d = New systematicFEMmodel3D(Project3D)
                Case 1 'change elevation ; regenerate 
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 2 'change in the bounds of elevations ; regenerate 
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 6                                           'change load magnitude
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 5                                           'change location /depth
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 3 'stiffness change due to strength change of layer
                    systematic3d = New systematicFEMmodel3D(Project3D, True, True)
                Case 4 'change layers (bnoring assignment)
                    systematic3d = New systematicFEMmodel3D(Project3D)
                Case 7 To 8
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 10
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 11
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 33
                    systematic3d = New systematicFEMmodel3D(Project3D, systematic3d.StageSurfaces, systematic3d.WaterSurfaces)
                Case 9
                    'do nothing
                    'use prev
            End Select
        End Sub


        ''' <summary>
        ''' Keeps FEM3d_stageproperties at one entry per stage index from 0 to MaxNumberOfStages.
        ''' With a maximum of 4 and 3 entries, indexes 3 and 4 are added to make 5 entries. With a
        ''' maximum of 2 and 6 entries, 6 - 1 - 2 = 3 entries are removed from the end.
        ''' </summary>
        Friend Sub UpdateStagePropertiesFEM()
            If Project3D.MaxNumberOfStages > Project3D.FEM3d_stageproperties.Count - 1 Then
                For i = Project3D.FEM3d_stageproperties.Count To Project3D.MaxNumberOfStages
                    Project3D.FEM3d_stageproperties.Add(New FEM3D_Stage_properties)
                Next
            ElseIf Project3D.MaxNumberOfStages < Project3D.FEM3d_stageproperties.Count - 1 Then
                For i = 1 To Project3D.FEM3d_stageproperties.Count - 1 - Project3D.MaxNumberOfStages
                    Project3D.FEM3d_stageproperties.RemoveAt(Project3D.FEM3d_stageproperties.Count - 1)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns True as soon as any stage is marked calculated, and False when FEM is off, the
        ''' model or its flags are missing, or no stage is calculated.
        ''' </summary>
        Public Function HasFEM3Dresults() As Boolean
            If Enable_FEM3D = False Then Return False
            If systematic3d Is Nothing Then Return False
            If systematic3d.IsCalculated Is Nothing Then Return False
            For i = 0 To systematic3d.IsCalculated.GetUpperBound(0)
                If systematic3d.IsCalculated(i) Then
                    'means this stage is calculated
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' The new stage number is the current maximum plus one, and it is added to each staged
        ''' collection. One stage property entry is appended, and a full rebuild with code 0 follows
        ''' only when FEM is enabled for the program and the project.
        ''' </summary>
        Public Sub AddStage()
            Dim myStage As Integer
            Dim MysStage0 = MaxNumberOfStages()
            myStage = MysStage0 + 1
            Surface3D.AddStage(myStage, Me.Surfaces3D)
            Surface3D.AddStage(myStage, Me.Water3D)
            Strut3DD.AddStage(myStage, Me.Struts3D)
            Anchor3D.AddStage(myStage, Me.Anchors3D)
            SoilZone3D.AddStage(myStage, Me.SoilZones3D)
            Slab3D.AddStage(myStage, Me.Slabs3D)
            SupportElementGroup.AddStage(myStage, Me.SupportElementGroups)
            UtilityNetwork.AddStage(myStage, Me.UtilityNetworks)
            WaleSegment.AddStage(myStage, Me.WaleSegments)
            WallPerimeter.AddStage(myStage, Me.WallPerimeters)

            Me.FEM3d_stageproperties.Add(New FEM3D_Stage_properties)
            If Enable_FEM3D = False Or Me.FEM3D_modelproperties.UseFEM3D = False Then Exit Sub
            UpdateFromProject3D(0)
        End Sub
        ''' <summary>
        ''' Does nothing when only stage 0 exists. Otherwise stage MyN is removed from the variable
        ''' nodes and every staged collection. A stage property entry is removed only when MyN is
        ''' above 0 and below Count - 1: with 5 entries, MyN = 4 or MyN = 0 leaves the list
        ''' unchanged. A full rebuild with code 0 follows when FEM is enabled.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)
            Dim MysStage0 = MaxNumberOfStages()
            If MysStage0 <= 0 Then Exit Sub
            NODE_VAR.DeleteStage(MyN, Me.NODES_VAR)
            Surface3D.DeleteStage(MyN, Me.Surfaces3D)
            Surface3D.DeleteStage(MyN, Me.Water3D)
            Strut3DD.DeleteStage(MyN, Me.Struts3D)
            Anchor3D.DeleteStage(MyN, Me.Anchors3D)
            SoilZone3D.DeleteStage(MyN, Me.SoilZones3D)
            Slab3D.DeleteStage(MyN, Me.Slabs3D)
            WaleSegment.Deletetage(MyN, Me.WaleSegments)
            WallPerimeter.Deletetage(MyN, Me.WallPerimeters)
            SupportElementGroup.DeleteStage(MyN, Me.SupportElementGroups)
            UtilityNetwork.DeleteStage(MyN, Me.UtilityNetworks)
            If MyN > 0 And MyN < Me.FEM3d_stageproperties.Count - 1 Then
                Me.FEM3d_stageproperties.RemoveAt(MyN)
            End If
            If Enable_FEM3D = False Or Me.FEM3D_modelproperties.UseFEM3D = False Then Exit Sub
            UpdateFromProject3D(0)
            MysStage0 = MaxNumberOfStages()

        End Sub

    End Class

End Module

End Namespace
