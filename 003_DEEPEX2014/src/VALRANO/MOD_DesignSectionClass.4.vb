' Builds a JSON description of one design section for the given project, covering general project
' flags, load-combination codes, excavation geometry, supports, special structural elements and,
' optionally, analysis results. The method collects values into nested Dictionary(Of String,
' Object) and List objects, reading wall data from the passed project and staging, stage and
' support data from the section itself. It then serializes the whole tree once with
' Newtonsoft.Json. Most keys are added with Dictionary.Add, so each such key can appear only once
' in its dictionary. The shape of the excavation block depends on how many walls the section has.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_Alignment_3D
Imports DEEPEX2014.MOD_Supports_Collections
Imports DEEPEX2014.MOD_WallTypes
Imports DEEPEX2014.ModTrainLoads
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_StageHolderClass
Imports DEEPEX2014.MOD_SupportLoadClass
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_Declarations
Imports DEEPEX2014.MOD_WallTypeClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_StageHoldersGeneric
Imports DEEPEX2014.MOD_CoreDefinitions
Imports DEEPEX2014.MOD_Coordinates
Imports DEEPEX2014.MOD_Loads_Collections
Imports DEEPEX2014.MOD_CoreOperations

Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_DataAndTypes

Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_TrainLoads
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_Tunnels_Collections
Imports DEEPEX2014.MOD_3D_Project
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_Constants
Imports DEEPEX2014.MOD_SoilImprovementClass
Imports DEEPEX2014.MOD_SlopeStabl
Namespace DEEPEX2014

Partial Module MOD_DesignSectionClass


    Partial Public Class DesignSection

        ''' <summary>
        ''' Returns indented JSON text. P3 supplies wall sections, design sections, tiebacks,
        ''' helical anchors, strut, slab and unit data, and nothing here assigns to P3. When
        ''' IncludeAnalysisSummary is True, the keys "analysisResults" and "analysisWarnings" are
        ''' also written.
        ''' </summary>
        Public Function GenerateDescriptionJSON(ByRef P3 As Project3D_Deep, Optional IncludeAnalysisSummary As Boolean = False) As String
            Dim result As New Dictionary(Of String, Object)

            ' NumWalls is used as the highest wall index, not as a count: loops run 0 To NumWalls
            ' and the output reports NumWalls + 1 walls. For example, a two-wall section has
            ' NumWalls = 1, and the loops visit indices 0 and 1.
            Dim NumWalls As Integer = GetNumberOfWalls()


            ' 3. Get wall types and classes for all walls
            Dim wallTypes As New List(Of Integer)
            ' The three lists are filled in step, so position W in each list refers to wall W.
            ' Later code indexes them directly with the wall number.
            Dim wallClassIndices As New List(Of Integer)
            Dim typeDescriptions As New List(Of String)

            ' Each wall's section is found through Staging(i).MyWall.MyWallIndex, not through i,
            ' so the staging order decides which project wall section supplies the type for
            ' position i.
            For i As Integer = 0 To NumWalls
                wallTypes.Add(P3.WallSections(Me.Staging(i).MyWall.MyWallIndex).WallType)
                wallClassIndices.Add(P3.WallSections(Me.Staging(i).MyWall.MyWallIndex).WallTypeClassIndex)
                ' Reads wallClassIndices(i) right after it is added, so this line depends on the
                ' Add above running first in the same pass.
                typeDescriptions.Add(WallTypeClasses(wallClassIndices(i)).Describe)
            Next

            ' numberOfStages is used below as the stage index read as "final" (S(numberOfStages)),
            ' while S(0) is read as the initial stage.
            Dim numberOfStages = GetNumberOfStages()
            ' 2. Basic project info
            Dim projectInfo As New Dictionary(Of String, Object) From {
            {"initialGroundCoordinates", ParseCoordinateDescription(GenerateCoordinateDescriptions(0, "Initial "))},
            {"finalStageCoordinates", ParseCoordinateDescription(GenerateCoordinateDescriptions(0, "Final stage "))},
            {"hasTrainLoads", Trains.Count > 0}
        }
            ' Both coordinate entries come from GenerateCoordinateDescriptions with the same first
            ' argument and only a different text prefix; they are then parsed back into structured
            ' form. hasTrainLoads is true when the Trains collection has any entry.
            result.Add("projectInfo", projectInfo)
            ' --------------
            Dim aashtoSim As Boolean = False
            Dim SS As DesignSection
            ' Scans every design section in the project, not only this one. A single name
            ' containing "AASHTO" in any letter case marks the whole project; for example,
            ' "Section aashto-2" upper-cases to contain it and sets the flag.
            For Each SS In P3.DesignSections
                If SS.Name.ToUpper.Contains("AASHTO") Then
                    aashtoSim = True
                    Exit For
                End If
            Next

            ' result("projectInfo") is typed Object, so with Option Strict Off this indexing is
            ' late-bound onto the projectInfo dictionary. Assigning through the indexer adds the
            ' key or replaces an existing one, whereas Add would throw on a duplicate.
            result("projectInfo")("analysisType") = ReturnAnalysisDescription()
            result("projectInfo")("isAAShtoHighwayProject") = aashtoSim
            result("projectInfo")("hasSeismic") = HasSeismic()
            ' The maximum acceleration is written only for seismic sections, so consumers must
            ' treat this key as optional.
            If HasSeismic() Then result("projectInfo")("maxSeismicAcceleration") = ReturnSeismic_AxMax()

            result.Add("hasTunnels", TunnelInstances.Count > 0)
            Dim x As Integer = 0
            ' Only the first stage, Stages(0), decides whether a standard code is reported.
            If Me.Stages(x).SoilCode_Use Then
                ' Any exception from the code lookups is swallowed. If the name lookup succeeds
                ' but the case lookup fails, only "usesStandardLoadCombination" is present in the
                ' output.
                Try
                    result.Add("usesStandardLoadCombination", MOD_SoilCodes.SoilCodes(Me.Stages(x).SoilCode_Index).Name)
                    x = 0
                    result.Add("usesStandardLoadCombinationCase", MOD_SoilCodes.SoilCodes(Me.Stages(x).SoilCode_Index).S(Me.Stages(x).SoilCode_Case).Name)
                Catch ex As Exception

                End Try
            End If
            x = 0
            ' A user-defined code is reported only when the returned index is non-negative and
            ' inside UserSoilCodes. Only the code's first case, S(0), is named.
            If Me.Stages(x).UseMultipleCodes Then
                Dim index As Integer = Return_UserCodeIndex()
                If index >= 0 Then
                    If MOD_SoilCodes.UserSoilCodes.Count - 1 >= index Then
                        result.Add("usesUserDefinedLoadCombination", MOD_SoilCodes.UserSoilCodes(index).Name)
                        result.Add("userDefinedStandardLoadCombinationCase", MOD_SoilCodes.UserSoilCodes(index).S(0).Name)
                    End If
                End If
            End If


            ' 6. Excavation information
            Dim Soil As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            ' Branches on the highest wall index: 0 is a single wall, 1 is two walls, and any
            ' other value is treated as three or more walls.
            Select Case NumWalls
                Case 0
                    ' In the single-wall branch, depth and wall length come from wall 0 only.
                    Dim DepthMax As Double = GetExcavationMax(0)
                    Dim MaxWallL As Double = GetMaxWallL(0)

                    ' An empty shape description falls back to a fixed text in both branches
                    ' below.
                    Dim WWS As String = ReturnExcavationShapeDecribe(True)
                    ' When wall 0 is never active, only "type" is written from this block. Depth,
                    ' wall length, top elevation and X are then omitted.
                    If WallIsActiveAtAnyStage(0) Then
                        Soil.Add("type", If(WWS <> "", WWS, "Standard excavation"))
                        Soil.Add("depth", Math.Round(DepthMax, 3))
                        Soil.Add("wallDepth", Math.Round(MaxWallL, 3))
                        Soil.Add("topOfWallElevation", Staging(0).MyWall.Top)
                        Soil.Add("wallXCoordinate", Math.Round(Staging(0).MyWall.X, 3))

                    Else
                        Soil.Add("type", If(WWS <> "", WWS, "Stability or tunnel problem no wall is active"))
                    End If
                    ' Reports the lower of the two final-stage water levels on wall 0. For
                    ' example, Z = -2.0 and Zexc = -5.0 give -5.0.
                    Soil.Add("finalMinimumWaterElevation", Math.Min(Staging(0).S(numberOfStages).Water.Z, Staging(0).S(numberOfStages).Water.Zexc))

                    ' The marine label is considered only for ShapeType 0 and wall types 1 or 8.
                    ' It is added when the final excavation-side water Zexc lies above the Y of
                    ' the first right-surface point; for example, Zexc = 1.0 and Y = -0.5 add it.
                    ' Otherwise no "environmentType" key is written.
                    If ShapeType = 0 Then

                        Select Case wallTypes(0)
                            Case 1, 8
                                If Staging(0).S(numberOfStages).Water.Zexc > Staging(0).S(numberOfStages).SurfaceR(0).Y Then
                                    Soil.Add("environmentType", "Bulkhead project in marine environment")
                                End If
                            Case Else
                        End Select

                    End If
                    ' In this branch "wallRecommendations" is a single dictionary, while the
                    ' two-wall and multi-wall branches write a list of dictionaries under the same
                    ' key. Readers of the JSON must accept both shapes.
                    Dim TbPush As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                    ' Unlike the other branches, wall data is added here even when the wall is
                    ' never active.
                    TbPush.Add("wallData", GetWallString(0, P3))
                    If UseRT_Wall(0) = False Then
                        TbPush.Add("recommendedWall", typeDescriptions(0))
                        TbPush.Add("recommendedWallTypeClassIndex", wallClassIndices(0))
                    End If
                    Soil.Add("wallRecommendations", TbPush)
                    Soil.Add("supportMethods", GetSupportsDetailedJSON(P3))

                Case 1 ' 2 walls case
                    ' The two-wall kinds are tested in order: tiered, then deadman, then bin. Any
                    ' other pair is described as a plain two-wall excavation, and only that last
                    ' case adds "supportMethods".
                    If IsTieredExcavation() Then
                        Soil.Add("type", "Tiered excavation")
                        Soil.Add("numberOfWallTiers", NumWalls + 1)
                        ' Calculate total excavation depth
                        Dim DepthMax As Double = GetExcavationMax(1) + GetExcavationMax(0)
                        Soil.Add("totalExcavationDepth", Math.Round(DepthMax, 3))

                        ' Upper retaining wall info
                        Dim UpperWall As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                        UpperWall.Add("length", Math.Round(GetMaxWallL(0), 3))
                        UpperWall.Add("xCoordinate", Math.Round(Staging(0).MyWall.X, 3))
                        Soil.Add("upperWall", UpperWall)

                        ' Lower retaining wall info
                        Dim LowerWall As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                        LowerWall.Add("length", Math.Round(GetMaxWallL(1), 3))
                        LowerWall.Add("xCoordinate", Math.Round(Staging(1).MyWall.X, 3))
                        Soil.Add("lowerWall", LowerWall)

                    Else
                        ' For a deadman layout, wall 1 is reported as the front wall that carries
                        ' the excavation depth, and wall 0 is reported as the deadman wall.
                        If IsDeadManWall() Then
                            Soil.Add("type", "Deadman wall project")
                            Soil.Add("excavationDepth", Math.Round(GetExcavationMax(1), 3))
                            Dim frontWall As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                            frontWall.Add("length", Math.Round(GetMaxWallL(1), 3))
                            frontWall.Add("xCoordinate", Math.Round(Staging(1).MyWall.X, 3))
                            Soil.Add("frontWall", frontWall)

                            Dim backWall As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                            backWall.Add("length", Math.Round(GetMaxWallL(0), 3))
                            backWall.Add("xCoordinate", Math.Round(Staging(0).MyWall.X, 3))
                            Soil.Add("deadmanWall", backWall)
                        ElseIf IsBinType() Then
                            Soil.Add("type", "Bin type wall project")

                            Dim leftWall As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                            leftWall.Add("depth", Math.Round(GetMaxWallL(0), 3))
                            leftWall.Add("topElevation", Staging(0).MyWall.Top)
                            Soil.Add("leftWall", leftWall)

                            Dim rightWall As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

                            rightWall.Add("excavationDepth", Math.Round(GetExcavationMax(1), 3))
                            rightWall.Add("depth", Math.Round(GetMaxWallL(1), 3))
                            rightWall.Add("topElevation", Staging(1).MyWall.Top)
                            Soil.Add("rightWall", rightWall)
                        Else

                            ' Plain two-wall excavation: wall dimensions come from wall 0, and
                            ' both walls' X positions are written.
                            Soil.Add("supportMethods", GetSupportsDetailedJSON(P3))
                            Soil.Add("excavationDepth", Math.Round(GetExcavationMax(0), 3))
                            Soil.Add("wallDepth", Math.Round(GetMaxWallL(0), 3))
                            Soil.Add("topOfWallElevation", Staging(0).MyWall.Top)
                            Soil.Add("leftWallXCoordinate", Math.Round(Staging(0).MyWall.X, 3))
                            Soil.Add("rightWallXCoordinate", Math.Round(Staging(1).MyWall.X, 3))
                            ' Width is wall 1's X minus the X of wall 0's first right-surface
                            ' point at the final stage. For example, 20.0 - 0.6 gives 19.4.
                            Soil.Add("excavationWidth", Math.Round(Staging(1).MyWall.X - Staging(0).S(numberOfStages).SurfaceR(0).X, 3))

                        End If
                    End If
                    ' Common wall information
                    Soil.Add("numberOfWalls", NumWalls + 1)
                    ' The initial water level is read from wall 0 at stage 0.
                    Soil.Add("initialWaterElevation", Staging(0).S(0).Water.Z)

                    ' Wall elevations
                    Dim elevations As New List(Of Dictionary(Of String, Object))
                    ' Wall numbers in the output are 1-based (W + 1), while the indices used in
                    ' the code are 0-based.
                    For W As Integer = 0 To NumWalls
                        elevations.Add(New Dictionary(Of String, Object) From {
                {"wallNumber", W + 1},
                {"topOfWallElevation", Staging(W).MyWall.Top}
            })
                    Next
                    Soil.Add("wallElevations", elevations)

                    ' Final water elevations
                    Soil.Add("finalWaterElevationOnRightWall", Math.Min(Staging(1).S(numberOfStages).Water.Z, Staging(1).S(numberOfStages).Water.Zexc))

                    ' Wall recommendations
                    Dim WallRecommendations As New List(Of Dictionary(Of String, Object))
                    ' Only walls active at some stage get a recommendation entry, so the list can
                    ' be shorter than the wall count. Unlike the single-wall case, each entry also
                    ' carries WallTypeClass.GetTypeDescription for the class index.
                    For W As Integer = 0 To NumWalls
                        If WallIsActiveAtAnyStage(W) Then
                            Dim wallRec As New Dictionary(Of String, Object)
                            wallRec.Add("wallNumber", W + 1)
                            wallRec.Add("wallData", GetWallString(W, P3))
                            If UseRT_Wall(W) = False Then
                                wallRec.Add("recommendedWall", typeDescriptions(W))
                                wallRec.Add("recommendedWallTypeClassIndex", wallClassIndices(W))
                                wallRec.Add("recommendedWallTypeDeepEX", WallTypeClass.GetTypeDescription(wallClassIndices(W)))
                            End If
                            WallRecommendations.Add(wallRec)
                        End If
                    Next W
                    Soil.Add("wallRecommendations", WallRecommendations)


                ' With three or more walls there is no deadman or bin check. When the layout is
                ' not tiered, no "type" key is written at all.
                Case Else ' Multi-wall case (3+ walls)
                    If IsTieredExcavation() Then
                        Soil.Add("type", "Tiered excavation")
                        Soil.Add("numberOfWallTiers", NumWalls + 1)
                    End If

                    Soil.Add("supportMethods", GetSupportsDetailedJSON(P3))
                    ' Multiple wall details
                    Dim wallDetails As New List(Of Dictionary(Of String, Object))
                    ' One entry per wall index, including walls that are never active, unlike the
                    ' recommendation list below.
                    For W As Integer = 0 To NumWalls
                        wallDetails.Add(New Dictionary(Of String, Object) From {
                {"wallNumber", W + 1},
                        {"topOfWallElevation", Staging(W).MyWall.Top},
                        {"wallLength", Math.Round(GetMaxWallL(W), 3)},
                        {"xCoordinate", Math.Round(Staging(W).MyWall.X, 3)}
                    })
                    Next
                    Soil.Add("wallDetails", wallDetails)

                    ' Wall recommendations for multi-wall structures
                    Dim wallRecs As New List(Of Dictionary(Of String, Object))
                    ' Built the same way as the two-wall recommendation list: only active walls,
                    ' and type fields only when UseRT_Wall is False.
                    For W As Integer = 0 To NumWalls
                        If WallIsActiveAtAnyStage(W) Then
                            Dim wallRec As New Dictionary(Of String, Object)
                            wallRec.Add("wallNumber", W + 1)

                            wallRec.Add("wallData", GetWallString(W, P3))
                            If UseRT_Wall(W) = False Then
                                wallRec.Add("recommendedWall", typeDescriptions(W))
                                wallRec.Add("recommendedWallTypeClassIndex", wallClassIndices(W))
                                wallRec.Add("recommendedWallTypeDeepEX", WallTypeClass.GetTypeDescription(wallClassIndices(W)))
                            End If

                            wallRecs.Add(wallRec)
                        End If
                    Next
                    Soil.Add("wallRecommendations", wallRecs)
            End Select

            ' The excavation block is always added, even when only "type" was filled.
            result.Add("excavation", Soil)

            ' 6. Support information

            If Me.Supports.Count > 0 Then
                ' The "supports" key exists only when the section has at least one support;
                ' otherwise it is absent rather than an empty list.
                Dim supports As New List(Of Dictionary(Of String, Object))
                Dim supportCount As Integer = 0
                For Each SL As MOD_Supports.Support In Me.Supports
                    Dim sp As New Dictionary(Of String, Object)

                    ' The counter advances before the never-active check, so skipped supports
                    ' still use up a number. For example, if the second of three supports is never
                    ' active, the output holds supportNumber 1 and 3.
                    supportCount += 1
                    Dim ActiveStages As Integer = SL.ReturnFirstActiveStage
                    ' A negative first active stage is treated as never installed, and that
                    ' support is left out of the output.
                    If ActiveStages < 0 Then Continue For
                    Dim DeactivatedText As String = SL.ReturnDeactivatedAfterInteger(ActiveStages)

                    ' Support type
                    sp.Add("supportNumber", supportCount)
                    ' supportId always equals supportNumber, the 1-based position in Supports.
                    sp.Add("supportId", supportCount)

                    sp.Add("type", SL.Type)
                    sp.Add("installedOnStage", ActiveStages)
                    sp.Add("deactivationInfo", DeactivatedText)

                    ' For type-specific properties
                    Select Case SL.Type
                        Case 0 ' Tieback
                            ' A type-0 support whose start and end wall indices are both valid and
                            ' different spans two walls and is named Tierod without an angle. Any
                            ' other type-0 support is a Tieback with its angle.
                            If SL.WallIndex >= 0 And SL.WallIndexEnd >= 0 And SL.WallIndexEnd <> SL.WallIndex Then
                                sp.Add("typeName", "Tierod")
                            Else
                                sp.Add("typeName", "Tieback")
                                sp.Add("angle", Math.Round(SL.Angle, 3))
                                sp.Add("angleDescription", "from -x axis")
                            End If
                        Case 1 ' Strut
                            sp.Add("typeName", "Strut")
                        Case 2 ' Raker
                            sp.Add("typeName", "Raker")
                            sp.Add("angle", Math.Round(SL.Angle, 3))
                            sp.Add("angleDescription", "from -x axis")
                        Case 3 ' Slab
                            sp.Add("typeName", "Slab")

                            ' A slab reports whether it is treated as a plug as the base-slab
                            ' flag.
                            sp.Add("isBaseSlab", SL.TreatedAsPlug())
                        Case 4
                            sp.Add("typeName", "Fixed")

                        Case 5
                            sp.Add("typeName", "Spring")
                        Case 6
                            sp.Add("typeName", "Wale support")
                        Case 7
                            sp.Add("typeName", "Pile")
                            sp.Add("angle", Math.Round(SL.Angle, 3))
                            sp.Add("angleDescription", "from -x axis")
                        Case 8
                            sp.Add("typeName", "Steel grid")
                        Case 9
                            sp.Add("typeName", "Geogrid")
                        Case 10
                            sp.Add("typeName", "Geotextile")

                    End Select
                    ' Heel-block connection is reported only for types 0 and 2.
                    If SL.Type = 0 Or SL.Type = 2 Then
                        sp.Add("isConnectedToHeelBlock", SL.IsConnectedToHeelBlock)
                    End If

                    ' Elevation
                    sp.Add("elevation", Math.Round(SL.Z, 3))

                    sp.Add("wallIndex", SL.WallIndex)
                    ' Index 0 gives "1st wall" and 1 gives "2nd wall"; higher indices use the
                    ' number plus " wall", so index 2 gives "3 wall".
                    Select Case SL.WallIndex
                        Case 0
                            sp.Add("wallDescription", "1st wall")
                        Case 1
                            sp.Add("wallDescription", "2nd wall")
                        Case Else
                            sp.Add("wallDescription", CStr(SL.WallIndex + 1) + " wall")
                    End Select
                    ' For types 0, 1 and 3, a second wall is reported only when the end index is
                    ' valid and differs from the start wall.
                    If SL.Type = 1 Or SL.Type = 3 Or SL.Type = 0 Then
                        If SL.WallIndexEnd >= 0 And SL.WallIndex <> SL.WallIndexEnd Then
                            sp.Add("connectedToWallIndex", SL.WallIndexEnd)
                            sp.Add("connectedToWallDescription", CStr(SL.WallIndexEnd + 1) + " wall")
                        End If
                    End If
                    ' For struts and slabs, a slave support is also marked as connected to
                    ' internal basement walls; non-slave ones carry only isSlave = False.
                    If SL.Type = 1 Or SL.Type = 3 Then
                        sp.Add("isSlave", SL.IsSlave)
                        If SL.IsSlave Then
                            sp.Add("isConnectedToInternalBasementWalls", True)
                        End If
                    End If

                    ' Spacing is rounded to 3 decimals and paired with the project's length unit
                    ' text.
                    sp.Add("horizontalSpacing", Math.Round(SL.S, 3))
                    sp.Add("horizontalSpacingUnit", P3.GeneralInfo.UnitL)

                    ' Type-specific details
                    Select Case SL.Type
                        ' SL.Index selects into a different project collection depending on the
                        ' type: tiebacks or helical anchors for type 0, struts, hydraulic struts
                        ' or timber sections for types 1 and 2, and slabs for type 3. Other types
                        ' get no detail block here.
                        Case 0 ' Tieback
                            sp.Add("isHelicalAnchor", SL.IsHelicalAnchor)
                            If SL.IsHelicalAnchor = False Then
                                Dim tbData As New Dictionary(Of String, Object)
                                tbData.Add("description", ReturnTiebackDescription(P3.Tiebacks(SL.Index), P3))

                                sp.Add("tiebackDetails", tbData)
                            Else
                                sp.Add("helicalAnchorName", P3.HelicalAnchors(SL.Index).Name)
                            End If

                        Case 1, 2 ' Strut or Raker
                            sp.Add("strutSectionType", SL.StrutSectionType)
                            ' A strut section type outside 0 to 2 writes only the numeric
                            ' strutSectionType, with no description or section name.
                            Select Case SL.StrutSectionType
                                Case 0  'Wall Types.STEEL_SECTION
                                    sp.Add("strutSectionTypeDescription", "Steel")
                                    sp.Add("steelSectionName", P3.Struts(SL.Index).Name)

                                Case 1 'Wall Types.HYDRAULIC_SECTION
                                    sp.Add("strutSectionTypeDescription", "Hydraulic/Mechanical")
                                    sp.Add("hydraulicSectionName", P3.HydraulicStruts(SL.Index).Name)

                                Case 2  'Wall Types.TIMBER_STRUT_SECTION
                                    sp.Add("strutSectionTypeDescription", "Timber")
                                    sp.Add("timberSectionName", P3.TimberStrutSections(SL.Index).Name)
                            End Select
                        Case 3 ' Slab
                            Dim slabData As New Dictionary(Of String, Object)
                            ' Slab thickness uses the project's RoundDX decimal count rather than
                            ' the fixed 3 used elsewhere, and is paired with UnitD.
                            slabData.Add("thickness", Math.Round(P3.Slabs(SL.Index).H, P3.GeneralInfo.RoundDX))
                            slabData.Add("thicknessUnit", P3.GeneralInfo.UnitD)
                            sp.Add("slabDetails", slabData)

                    End Select
                    ' The detailed text description is added last for every support that was not
                    ' skipped.
                    sp.Add("stringDescription", SL.GetDetailedDescription(P3, True))

                    ' Add the support data to the list
                    supports.Add(sp)
                Next SL

                result.Add("supports", supports)
            End If

            ' Each special element key is always written, with a "present" flag; descriptions,
            ' counts and examples appear only when the element exists.
            Dim speacialElements As New Dictionary(Of String, Object)
            If HasTiedowns() Then
                Dim tb As New Dictionary(Of String, Object)
                tb.Add("present", True)
                tb.Add("description", "Tiedowns connecting a slab to prevent uplift")
                speacialElements.Add("tiedowns", tb)
            Else
                speacialElements.Add("tiedowns", New Dictionary(Of String, Object) From {{"present", False}})
            End If

            If HasPilesOnSlabSupport() Then
                Dim pos As New Dictionary(Of String, Object)
                pos.Add("present", True)
                pos.Add("description", "Piles connected to slab")
                speacialElements.Add("pilesOnSlab", pos)
            Else
                speacialElements.Add("pilesOnSlab", New Dictionary(Of String, Object) From {{"present", False}})
            End If
            If HasPileElementsInSoil() Then
                Dim pEL As New Dictionary(Of String, Object)
                pEL.Add("present", True)
                pEL.Add("description", "Pile elements in soil, either existing or for landslide stabilization")
                speacialElements.Add("pileElementsInSoil", pEL)
            Else
                speacialElements.Add("pileElementsInSoil", New Dictionary(Of String, Object) From {{"present", False}})
            End If

            If HasSoilNails() Then
                Dim ntJS As New Dictionary(Of String, Object)
                ntJS.Add("present", True)
                ntJS.Add("count", NumberOfSoilNails())
                ntJS.Add("description", "Soil nails for ground reinforcement")
                ' Soil nails and rock bolts are both read from the SoilNails collection and told
                ' apart by whether the end point (X2, Z2) lies in rock at the final stage. Nails
                ' are the entries whose end is not in rock.
                If SoilNails.Count > 0 Then
                    Dim ddl As New List(Of Dictionary(Of String, Object))
                    Dim x2 As Integer = 0
                    For Each NL In Me.SoilNails
                        If PointIsInRock(numberOfStages, NL.X2, NL.Z2, Project3D) = False Then
                            Dim nlX As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                            nlX.Add("x1", NL.X)
                            nlX.Add("z1", NL.Z)
                            nlX.Add("x2", NL.X2)
                            nlX.Add("z2", NL.Z2)
                            ddl.Add(nlX)

                            x2 += 1
                            ' x2 counts only entries that were added, so the loop stops after the
                            ' fifth example. At most 5 examples are written even when "count" is
                            ' larger.
                            If x2 >= 5 Then Exit For
                        End If
                    Next
                    ' "examples" is omitted when no qualifying entry was found, for instance when
                    ' every end point lies in rock.
                    If ddl.Count > 0 Then
                        ntJS.Add("examples", ddl)
                    End If
                End If
                speacialElements.Add("soilNails", ntJS)
            Else
                speacialElements.Add("soilNails", New Dictionary(Of String, Object) From {{"present", False}})

            End If
            If HasRockBolts() Then
                Dim rbJS As New Dictionary(Of String, Object)
                rbJS.Add("present", True)
                rbJS.Add("count", NumberOfRockBolts())
                rbJS.Add("description", "Rock bolts for rock mass stabilization or excavation below the wall")
                ' Rock-bolt examples come from the same SoilNails collection, keeping entries
                ' whose end point lies in rock. Their start coordinates come from X1 and Z1,
                ' whereas the nail examples read X and Z.
                If SoilNails.Count > 0 Then
                    Dim ddl As New List(Of Dictionary(Of String, Object))
                    Dim x2 As Integer = 0
                    For Each NL In Me.SoilNails
                        If PointIsInRock(numberOfStages, NL.X2, NL.Z2, Project3D) Then
                            Dim nlX As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                            nlX.Add("x1", NL.X1)
                            nlX.Add("z1", NL.Z1)
                            nlX.Add("x2", NL.X2)
                            nlX.Add("z2", NL.Z2)
                            ddl.Add(nlX)
                            x2 += 1
                            If x2 >= 5 Then Exit For
                        End If
                    Next
                    If ddl.Count > 0 Then
                        rbJS.Add("examples", ddl)
                    End If
                End If
                speacialElements.Add("rockBolts", rbJS)
            Else
                speacialElements.Add("rockBolts", New Dictionary(Of String, Object) From {{"present", False}})

            End If

            ' Soil improvement reports only presence and a fixed description, with no count or
            ' examples.
            If HasSoilImprovement(P3) Then
                Dim siJS As New Dictionary(Of String, Object)
                siJS.Add("present", True)
                siJS.Add("description", "Soil improvement techniques applied to enhance soil properties")

                speacialElements.Add("soilImprovement", siJS)
            Else
                speacialElements.Add("soilImprovement", New Dictionary(Of String, Object) From {{"present", False}})

            End If

            result.Add("specialStructuralElements", speacialElements)
            ' Analysis output is added only when requested. Each wall's results arrive as JSON
            ' text and are deserialized back to an object, so they nest as JSON structure instead
            ' of an escaped string.
            If IncludeAnalysisSummary Then
                If Me.IsCalculated = True Then
                    Dim wallResults As New List(Of Object)

                    ' Loops over the same 0-based wall index range as NumWalls, producing one
                    ' result entry per wall.
                    For i As Integer = 0 To GetNumberOfWalls()
                        Dim jsonDataResult As String = AnalysisResultsToJSON(i, P3)
                        Dim deserializedObject As Object = JsonConvert.DeserializeObject(jsonDataResult)

                        wallResults.Add(deserializedObject)
                    Next
                    result.Add("analysisResults", wallResults)


                    Dim warningsData As Dictionary(Of String, Object) = AddAnalysisWarningsToJSON()
                    result.Add("analysisWarnings", warningsData)

                Else
                    ' When the section is not calculated, both keys hold the plain string "Not
                    ' calculated" instead of a list and an object.
                    result.Add("analysisResults", "Not calculated")
                    result.Add("analysisWarnings", "Not calculated")
                End If
            End If

            ' The nested dictionaries and lists serialize as JSON objects and arrays, with
            ' indentation for readability.
            Return JsonConvert.SerializeObject(result, Formatting.Indented)


        End Function

    End Class
End Module
End Namespace
