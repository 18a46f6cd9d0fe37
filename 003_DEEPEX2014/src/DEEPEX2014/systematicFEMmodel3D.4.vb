' Turns the project's wale segments and 3D struts into FEgenericBeam3D elements, adding them to
' the walers and struts lists of the 3D model. Each element gets its per-stage activation, its
' section properties, end offsets from the node line, and spring or slab links to wall piles, wall
' segments, other walers, other struts or soil. ImportWalers attaches walls on the discrete model
' by searching Wallpiles for pile beams whose WallSegmentTag matches. If Wallpiles is empty or
' Nothing at that point, those walers get no wall springs. All links name their target by tag
' string, not by object reference.
Imports DEEPEX2014
Imports DeepExMath
Imports MathNet.Numerics
Imports Clipper2Lib
Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D


    Public Sub ImportWalers()
        ' Runs once over the whole segment list before the loop, so every segment's extension and
        ' neighbour queries below see the same prepared connection data.
        MOD_Wales3D.WaleSegment.CheckConnectionsToOtherWalers(project.WaleSegments)
        ' Holds both orderings "A&B" and "B&A" of every waler pair already joined, so a pair gets
        ' one set of joint springs no matter which waler of the pair comes first in the loop.
        Dim ConnectionSpringTagList As New List(Of String)
        Dim lastwspindd As Integer = 0
        For i = 0 To project.WaleSegments.Count - 1

            For nwp = 0 To project.WaleSegments(i).WP_Index - 1
                lastwspindd += project.WallPerimeters(project.WaleSegments(i).WP_Index).SEGS.Count
            Next
            lastwspindd += project.WaleSegments(i).WS_Index
            Dim startendNodes As New List(Of NODE)
            ' Node 0 is the waler's start point and node 1 its end point. Both the direction angle
            ' and the perpendicular offset below are derived from these two nodes.
            startendNodes = project.WaleSegments(i).GetStartEndNodes(project.NODES, project.NODES_VAR, project.WallPerimeters, project.WaleSegments, True)

            Dim WaleAngle As Double = FindAnglefromX(startendNodes(0), startendNodes(1))
            ' Sized MaxNumberOfStages+1. Stages past the upper bound of IsActive stay False.
            ' IsActive must not have more entries than this array, or the copy throws.
            Dim activation(project.MaxNumberOfStages) As Boolean
            For j = 0 To project.WaleSegments(i).IsActive.GetUpperBound(0)
                activation(j) = project.WaleSegments(i).IsActive(j)
            Next
            ' Walers are always created with a second argument of 1, and their section graphics
            ' come from the section at WL_Index.
            walers.Add(New FEgenericBeam3D(project.WaleSegments(i).Tag, 1, startendNodes(0).X, startendNodes(0).Y, startendNodes(0).Z,
                                           startendNodes(1).X, startendNodes(1).Y, startendNodes(1).Z, activation, getWalerSectionTo3Dgraphics(project.WaleSegments(i).WL_Index), False))
            Dim youngsModulus As Double
            Dim shearModulus As Double
            Dim sectionArea As Double
            Dim yApreaMoment As Double
            Dim zareaMoment As Double
            Dim poissonsRatio As Double
            Dim peri As Double
            Dim weigth As Double
            Dim sectionAngle As Double
            Try
                ' If the segment cannot supply its section data, the Catch block puts in fixed
                ' fallback stiffness values. Weight and section angle keep whatever values they
                ' had before the call.
                project.WaleSegments(i).SetFEMProperties(project, sectionArea, zareaMoment, yApreaMoment, youngsModulus, shearModulus, peri, weigth, sectionAngle, poissonsRatio)
            Catch ex As Exception
                sectionArea = 1.0
                youngsModulus = 2.9 * 10 ^ 7
                shearModulus = 11400000.0
                yApreaMoment = 1.0 / 12
                zareaMoment = 1.0 / 12
                peri = 1.0 / 6
                poissonsRatio = 0.3
            End Try

            ' The section angle passed here is always π/2, whatever sectionAngle came back from
            ' SetFEMProperties.
            walers(walers.Count - 1).ModifyProperties(youngsModulus, shearModulus, sectionArea, zareaMoment, yApreaMoment, peri, Math.PI / 2, weigth)

            ' These three constants feed the waler-to-wall springs below. The linear constant is
            ' split into X and Y parts along the direction normal to the waler.
            Dim springConstantLin As Double = 3000000 '3Mio kN/m pro m length of wall
            Dim springRotationConstant As Double = 1 '1.0 kN/rad
            Dim linSpringConstant = 1000.0

            ' Shifts the waler angle by -90° so that cos and sin below split the stiffness along
            ' the waler's normal rather than along its axis.
            WaleAngle = WaleAngle - 0.5 * Math.PI

            ' Worked example: a waler lying along X has angle 0, so the shifted angle is -π/2.
            ' Then sx = max(~0, 0.5) = 0.5 and sy = 3,000,000. The spring is stiff across the
            ' waler and almost free along it; the 0.5 floor keeps either part from being zero.
            Dim sx = Math.Max(Math.Abs(springConstantLin * Math.Cos(WaleAngle)), 0.5)

            Dim sy = Math.Max(Math.Abs(springConstantLin * Math.Sin(WaleAngle)), 0.5)

            ' For section type 0 whose wale section has Type 1, the direction split is dropped and
            ' both horizontal springs get the full constant.
            If project.WaleSegments(i).WalerSectionType = 0 Then
                If project.WaleSections(project.WaleSegments(i).WL_Index).Type = 1 Then
                    sx = springConstantLin
                    sy = springConstantLin

                End If
            End If

            ' Only walers with OffsetFromWallType 0 are tied to the wall here. Walers with any
            ' other offset type get no wall connection in this method.
            If project.WaleSegments(i).OffsetFromWallType = 0 Then
                ' On a discrete (pile) wall model, the waler gets one spring set to every pile
                ' beam of that wall segment. On a continuous model, it gets a single slab
                ' connection instead.
                If UseContinuousWallModelForWallSegment(project.WallPerimeters(project.WaleSegments(i).WP_Index).SEGS(project.WaleSegments(i).WS_Index), project.WallPerimeters(project.WaleSegments(i).WP_Index)) = False Then
                    Dim WallpilesFEM = ReturnGenerericListMatchingWallTag(Wallpiles, project.WallPerimeters(project.WaleSegments(i).WP_Index).SEGS(project.WaleSegments(i).WS_Index).Tag)
                    ' The helper returns Nothing for a missing or empty pile list, and in that
                    ' case no springs are added.
                    If WallpilesFEM Is Nothing Then
                    Else
                        For Each wallpileItem In WallpilesFEM
                            walers(walers.Count - 1).addBeamToBeamConnectionSprings(wallpileItem.tag, sx, sy, springConstantLin, springRotationConstant, springRotationConstant, linSpringConstant)
                        Next
                    End If
                Else
                    Dim targetItemTag = project.WallPerimeters(project.WaleSegments(i).WP_Index).SEGS(project.WaleSegments(i).WS_Index).Tag

                    If project.WallPerimeters(project.WaleSegments(i).WP_Index).SEGS(project.WaleSegments(i).WS_Index).SEGS.Count > 0 Then
                        ' Looks for a sub-item of the wall segment at the waler's Z. The first
                        ' index found replaces the segment tag as the slab target. A result of -1
                        ' or an empty list keeps the segment's own tag.
                        Dim listsappropriatItemsatElevation = project.WallPerimeters(project.WaleSegments(i).WP_Index).SEGS(project.WaleSegments(i).WS_Index).ListOfItemsAtElevation(project.WaleSegments(i).Z, project, project.WaleSegments(i).WP_Index)
                        If listsappropriatItemsatElevation.Count > 0 Then
                            Dim ff = listsappropriatItemsatElevation(0)
                            If ff <> -1 Then

                                targetItemTag = project.WallPerimeters(project.WaleSegments(i).WP_Index).SEGS(project.WaleSegments(i).WS_Index).SEGS(listsappropriatItemsatElevation(0)).Tag
                            End If
                        End If
                    End If

                    walers(walers.Count - 1).addBeamToSlabConnection(targetItemTag, 2, sx, sy, springConstantLin, springRotationConstant, springRotationConstant, linSpringConstant)
                End If
            End If
            ' Beam mesh refinement is three times cref_Beam when UnitSystem is 1, and one times
            ' cref_Beam otherwise.
            If Project3D.GeneralInfo.UnitSystem = 1 Then
                walers(walers.Count - 1).addMeshRefinement(project.FEM3D_modelproperties.cref_Beam * 3)
            Else
                walers(walers.Count - 1).addMeshRefinement(project.FEM3D_modelproperties.cref_Beam * 1.0)
            End If

            ' The waler axis sits 0.2 plus half the waler depth away from the node line. Cap beams
            ' have no offset.
            Dim referncePointHeight = 0.2 + getWalerDepth(project.WaleSegments(i).WL_Index) / 2

            If project.WaleSegments(i).IsCapBeam Then referncePointHeight = 0
            ' (resY, resX) = (dy, -dx) is the horizontal perpendicular to the waler, and it is
            ' normalised to the offset length. Example: start (0,0), end (10,0), depth 0.6 gives
            ' height 0.5, resY = 0, resX = -10, norm = 10, so both ends are offset by (0, -0.5,
            ' 0). Start and end must differ in plan, or norm is zero.
            Dim resY = startendNodes(1).Y - startendNodes(0).Y
            Dim resX = -(startendNodes(1).X - startendNodes(0).X)
            Dim resZ As Double = 0
            Dim norm = Math.Sqrt(resY ^ 2 + resX ^ 2 + resZ ^ 2)
            walers(walers.Count - 1).ModifyOffset(resY * referncePointHeight / norm, resX * referncePointHeight / norm, resZ * referncePointHeight / norm, resY * referncePointHeight / norm, resX * referncePointHeight / norm, resZ * referncePointHeight / norm)

            ' Waler-to-waler joints are always stiff in translation (9·10^7). Rotation is 1 for a
            ' hinged joint, or 10^5 when that end is marked fixed.
            Dim springConstantRotational As Double = 9 * 10 ^ 7
            Dim stringtagStart = ""
            Dim stringtagEnd = ""
            ' An explicit extension names its partner directly by ExtendStartToWalerTag. Otherwise
            ' the neighbour at the start is looked up by index, and a negative index means there
            ' is no neighbour and no joint.
            If project.WaleSegments(i).HasExtensionStart(project.WaleSegments) Then
                stringtagStart = project.WaleSegments(i).Tag & "&" & project.WaleSegments(i).ExtendStartToWalerTag
                stringtagEnd = project.WaleSegments(i).ExtendStartToWalerTag & "&" & project.WaleSegments(i).Tag
                ' Checking both orderings stops the partner waler from adding a second, duplicate
                ' joint when its own turn in the loop comes.
                If ConnectionSpringTagList.Contains(stringtagStart) = False And ConnectionSpringTagList.Contains(stringtagEnd) = False Then
                    ConnectionSpringTagList.Add(stringtagStart)
                    ConnectionSpringTagList.Add(stringtagEnd)
                    Dim zrspring As Double = 1
                    If project.WaleSegments(i).ConnectionStartIsFixed Then
                        zrspring = 1 * 10 ^ 5
                    End If
                    walers(walers.Count - 1).addBeamToBeamConnectionSprings(project.WaleSegments(i).ExtendStartToWalerTag, springConstantRotational, springConstantRotational, springConstantRotational, zrspring, zrspring, zrspring)
                End If
            Else
                Dim i2ndWaler = project.WaleSegments(i).GetStartWalerIndex(project.WaleSegments, False)
                If i2ndWaler >= 0 Then
                    stringtagStart = project.WaleSegments(i).Tag & "&" & project.WaleSegments(i2ndWaler).Tag
                    stringtagEnd = project.WaleSegments(i2ndWaler).Tag & "&" & project.WaleSegments(i).Tag

                    If ConnectionSpringTagList.Contains(stringtagStart) = False And ConnectionSpringTagList.Contains(stringtagEnd) = False Then
                        ConnectionSpringTagList.Add(stringtagStart)
                        ConnectionSpringTagList.Add(stringtagEnd)
                        Dim zrspring As Double = 1
                        If project.WaleSegments(i).ConnectionStartIsFixed Then
                            zrspring = 1 * 10 ^ 5
                        End If
                        walers(walers.Count - 1).addBeamToBeamConnectionSprings(project.WaleSegments(i2ndWaler).Tag, springConstantRotational, springConstantRotational, springConstantRotational, zrspring, zrspring, zrspring)
                    End If
                End If
            End If


            ' Mirrors the start-end logic for the waler's end, using ConnectionEndIsFixed for the
            ' rotational stiffness.
            If project.WaleSegments(i).HasExtensionEnd(project.WaleSegments) Then
                stringtagStart = project.WaleSegments(i).Tag & "&" & project.WaleSegments(i).ExtendEndToWalerTag
                stringtagEnd = project.WaleSegments(i).ExtendEndToWalerTag & "&" & project.WaleSegments(i).Tag
                If ConnectionSpringTagList.Contains(stringtagStart) = False And ConnectionSpringTagList.Contains(stringtagEnd) = False Then
                    ConnectionSpringTagList.Add(stringtagStart)
                    ConnectionSpringTagList.Add(stringtagEnd)
                    Dim zrspring As Double = 1
                    If project.WaleSegments(i).ConnectionEndIsFixed Then
                        zrspring = 1 * 10 ^ 5
                    End If
                    walers(walers.Count - 1).addBeamToBeamConnectionSprings(project.WaleSegments(i).ExtendEndToWalerTag, springConstantRotational, springConstantRotational, springConstantRotational, zrspring, zrspring, zrspring)
                End If

            Else
                Dim i2ndWaler = project.WaleSegments(i).GetEndWalerIndex(project.WaleSegments, False)
                If i2ndWaler >= 0 Then
                    stringtagStart = project.WaleSegments(i).Tag & "&" & project.WaleSegments(i2ndWaler).Tag
                    stringtagEnd = project.WaleSegments(i2ndWaler).Tag & "&" & project.WaleSegments(i).Tag
                    If ConnectionSpringTagList.Contains(stringtagStart) = False And ConnectionSpringTagList.Contains(stringtagEnd) = False Then
                        ConnectionSpringTagList.Add(stringtagStart)
                        ConnectionSpringTagList.Add(stringtagEnd)
                        Dim zrspring As Double = 1
                        If project.WaleSegments(i).ConnectionEndIsFixed Then
                            zrspring = 1 * 10 ^ 5
                        End If
                        walers(walers.Count - 1).addBeamToBeamConnectionSprings(project.WaleSegments(i2ndWaler).Tag, springConstantRotational, springConstantRotational, springConstantRotational, zrspring, zrspring, zrspring)
                    End If
                End If
            End If


        Next

    End Sub
    ''' <summary>
    ''' Filters a beam list down to the beams whose WallSegmentTag equals the given tag. A Nothing
    ''' or empty input returns Nothing rather than an empty list, so callers must test for Nothing.
    ''' A non-empty input with no matches returns an empty list.
    ''' </summary>
    Function ReturnGenerericListMatchingWallTag(ByRef L As List(Of FEgenericBeam3D), ByVal TAG_TO_MATCH As String) As List(Of FEgenericBeam3D)
        If L Is Nothing Then
            Return Nothing
        ElseIf L.Count = 0 Then
            Return Nothing
        End If
        Dim L_out As New List(Of FEgenericBeam3D)

        For Each item In L
            If item.WallSegmentTag = TAG_TO_MATCH Then
                L_out.Add(item)
            End If


        Next

        Return L_out
    End Function
    Public Sub ImportStruts()

        ' Each struts entry added below is modified through struts.Last(), so every step in one
        ' iteration acts on the element just created for strutD.
        For Each strutD In Project3D.Struts3D
            Dim startNode = New NODE(False)
            Dim endenode = New NODE(False)
            ' The beam is built between these FEM node positions. SetStartAndEndNodes then gives a
            ' second pair of points, and their difference becomes the end offsets.
            startNode = strutD.getStartNodeFEM(Project3D)
            endenode = strutD.getEndNodeFEM(Project3D)

            Dim startNodeRot = New NODE(False)
            Dim endeNodeRot = New NODE(False)
            Dim startParameter As Double
            Dim endParameter As Double
            strutD.SetStartAndEndNodes(startNodeRot, endeNodeRot, project.NODES, startParameter, endParameter, project.WallPerimeters, project.WaleSegments, False, project, False, False)

            ' getActivationPrestressFEM fills the activation flags for each stage, and also says
            ' whether a prestress is applied at installation and how large it is.
            Dim activerFEM(project.MaxNumberOfStages) As Boolean
            Dim hasPrestress = False
            Dim prestress As Double = 0.0
            strutD.getActivationPrestressFEM(activerFEM, prestress, hasPrestress)

            Dim youngsModulus As Double
            Dim shearModulus As Double
            Dim sectionArea As Double
            Dim yApreaMoment As Double
            Dim zareaMoment As Double
            Dim poissonsRatio As Double
            Dim peri As Double
            Dim weigth As Double
            Dim sectionAngle As Double

            strutD.SetFEMProperties(project, sectionArea, yApreaMoment, zareaMoment, youngsModulus, shearModulus, peri, weigth, sectionAngle, poissonsRatio)

            ' The second constructor argument is 1 only when the strut has at least one entry in
            ' MyConnect, which is the same list walked at the end of the loop.
            Dim hasCon = 0
            If strutD.MyConnect IsNot Nothing Then
                If strutD.MyConnect.Count > 0 Then

                    hasCon = 1
                End If
            End If
            struts.Add(New FEgenericBeam3D(strutD.Tag, hasCon, startNode.X, startNode.Y, startNode.Z,
                                       endenode.X, endenode.Y, endenode.Z, activerFEM, geStrutSectionTo3Dgraphics(strutD.StrutSectionType, strutD.SP_Index, sectionAngle), False))

            struts.Last().ModifyProperties(youngsModulus, shearModulus, sectionArea, zareaMoment, yApreaMoment, peri, sectionAngle, weigth)

            ' GENERALTYPE 5 members, and type 3 members whose start or end partner strut is type
            ' 5, are lowered by half the member height. Example: a height of 0.4 gives zOff = 0.2,
            ' which is subtracted from the Z offset at both ends.
            Dim zOff As Double = 0.0
            If strutD.GENERALTYPE = 5 Then
                zOff = strutD.returnMemberHeight(Project3D) * 0.5
            ElseIf strutD.GENERALTYPE = 3 Then
                Dim startStrut = Strut3DD.ReturnFromTag(project.Struts3D, strutD.StartConnectionItemTag)
                Dim endeStrut = Strut3DD.ReturnFromTag(project.Struts3D, strutD.EndConnectionItemTag)
                If startStrut IsNot Nothing Then
                    If startStrut.GENERALTYPE = 5 Then
                        zOff = strutD.returnMemberHeight(Project3D) * 0.5
                    End If
                End If
                If endeStrut IsNot Nothing Then
                    If endeStrut.GENERALTYPE = 5 Then
                        zOff = strutD.returnMemberHeight(Project3D) * 0.5
                    End If
                End If
            End If

            ' Each offset moves an end from its FEM node to the point from SetStartAndEndNodes,
            ' minus zOff in Z.
            struts.Last().ModifyOffset(startNodeRot.X - startNode.X, startNodeRot.Y - startNode.Y, startNodeRot.Z - startNode.Z - zOff,
                                      endeNodeRot.X - endenode.X, endeNodeRot.Y - endenode.Y, endeNodeRot.Z - endenode.Z - zOff)
            If hasPrestress = True Then struts.Last().AddPrestressAtInstallation(prestress)
            ' Members that are not type 5 take their start spring constants from
            ' StartConnectionTypeFEM. Springs are added only when it returns 0, and a start tag of
            ' "-1" or "" means no start connection at all.
            If strutD.GENERALTYPE <> 5 Then
                If strutD.getStartTagForFEM() = "-1" Or strutD.getStartTagForFEM() = "" Then
                Else
                    Dim startConFEM() As Double
                    Dim checkConnectedCornerCaseStruts = strutD.StartConnectionTypeFEM(startConFEM)
                    If checkConnectedCornerCaseStruts = 0 Then
                        struts.Last().addBeamToBeamConnectionSprings(strutD.getStartTagForFEM, startConFEM(0), startConFEM(1), startConFEM(2), startConFEM(3), startConFEM(4), startConFEM(5))
                    End If


                End If
            Else
                'Beginn A2A Bracket
                Dim startcon(5) As Double
                ' Type 5 defaults are stiff in translation and hinged in rotation (1.0). A
                ' StartConnectionFixity of 1 makes all three rotational terms 9·10^7 as well.
                startcon = {9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, 1.0, 1.0, 1.0}
                If strutD.StartConnectionFixity = 1 Then
                    startcon(3) = 9 * 10 ^ 7
                    startcon(4) = startcon(3)
                    startcon(5) = startcon(3)
                End If
                Dim nd As Integer = 0
                Dim IswallSeg = True

                ' The start link defaults to 1, a slab connection to StartConnectionItemTag. It
                ' becomes -1 (no link) when the target cannot be found, and 0 (beam-to-beam) when
                ' the target is a pile on a discrete wall.
                Dim checkBracketConnct = 1
                Dim TagtoConnectStart As String = strutD.StartConnectionItemTag


                Select Case strutD.ConnectStartItemType
                    Case Strut3DD.CONNECT_WALLSEGMENT
                        Dim ws = project.GetWallSegmentByTag(strutD.StartConnectionItemTag, -1)
                        If ws Is Nothing Then
                            checkBracketConnct = -1
                        End If

                    Case Strut3DD.CONNECT_WALLITEM
                        Dim listnext As New List(Of PairItemSelection)

                        ' GetWallItemsByTag fills listnext with perimeter and segment indices that
                        ' run parallel to the returned items. Only the first match is used.
                        Dim vlist = project.GetWallItemsByTag(strutD.StartConnectionItemTag, listnext)
                        If vlist IsNot Nothing Then
                            If vlist.Count > 0 Then

                                Dim myITEMINDEX = listnext(0)
                                Dim mywallitem = vlist(0)
                                Dim wallseg = project.WallPerimeters(myITEMINDEX.Index1).SEGS(myITEMINDEX.Index2)

                                IswallSeg = UseContinuousWallModelForWallSegment(wallseg, project.WallPerimeters(myITEMINDEX.Index1))
                                If IswallSeg = False Then
                                    Dim wstest = wallseg.GetItemList(project)
                                    Dim gsegment = wallseg.GetSegmentDx(project)
                                    ' Pile beam tags are rebuilt from the perimeter index, the
                                    ' segment index and the item's position in the segment item
                                    ' list. For example, item 2 of segment 1 on perimeter 0 gives
                                    ' "WP_0_SEG_1_PILE_2".
                                    Dim itemTagBasis = "WP_" & myITEMINDEX.Index1 & "_SEG_" & myITEMINDEX.Index2 & "_PILE_"
                                    If wstest Is Nothing = False Then

                                        For s = 0 To wstest.Count - 1
                                            Dim iitemtest = wstest(s)
                                            If iitemtest.Tag = strutD.StartConnectionItemTag Then
                                                TagtoConnectStart = itemTagBasis & s
                                                checkBracketConnct = 0
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If

                            Else
                                checkBracketConnct = -1
                            End If

                        End If


                End Select

                ' 0 adds beam-to-beam springs, 1 adds a slab connection of type 2, and 3 ties the
                ' member to soil with MeshType 1. Any other value, such as -1, adds no start
                ' connection.
                Select Case checkBracketConnct
                    Case 0
                        struts.Last().addBeamToBeamConnectionSprings(TagtoConnectStart, startcon(0), startcon(1), startcon(2), startcon(3), startcon(4), startcon(5))
                    Case 1
                        struts.Last().addBeamToSlabConnection(TagtoConnectStart, 2, startcon(0), startcon(1), startcon(2), startcon(3), startcon(4), startcon(5))
                    Case 3
                        struts.Last().ConnectionToSoil(True)
                        struts.Last().MeshType = 1
                End Select

                'End A2A bracket
            End If
            Dim hasendCon As Integer
            Dim endConnectionFEMstruts() As Double
            ' Default end spring constants and target tag for every general type. Types 4 and 5
            ' may override them below.
            hasendCon = strutD.EndConnectionTypeFEM(endConnectionFEMstruts)
            Dim TagtoConnectEnd As String = strutD.getEndTagForFEM
            'wenn bracket und connection item type
            Select Case strutD.GENERALTYPE
                Case 4
                    ' For type 4 with end item type 3, the end target is the wall segment of the
                    ' waler at WL1_Index, joined as a slab connection. On a discrete wall the code
                    ' looks for the pile whose tag is EndConnectionItemTag; if found, the target
                    ' switches to that pile beam and becomes beam-to-beam. The spring constants
                    ' stay as EndConnectionTypeFEM returned them.
                    If strutD.ConnectEndItemType = 3 Then
                        Dim myWS = project.WaleSegments(strutD.WL1_Index)
                        Dim iWp = myWS.WP_Index
                        Dim mywssegment = project.WallPerimeters(iWp).SEGS(myWS.WS_Index)

                        Dim UseContwall = UseContinuousWallModelForWallSegment(mywssegment, project.WallPerimeters(iWp))

                        hasendCon = 1
                        TagtoConnectEnd = mywssegment.Tag
                        If UseContwall = False Then
                            Dim wstest = mywssegment.GetItemList(project)
                            Dim gsegment = mywssegment.GetSegmentDx(project)
                            Dim itemTagBasis = "WP_" & iWp & "_SEG_" & myWS.WS_Index & "_PILE_"
                            If wstest Is Nothing = False Then

                                For s = 0 To wstest.Count - 1
                                    Dim iitemtest = wstest(s)
                                    If iitemtest.Tag = strutD.EndConnectionItemTag Then
                                        TagtoConnectEnd = itemTagBasis & s
                                        hasendCon = 0
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                    End If
                Case 5
                    ' Type 5 end defaults are stiff in translation and 1.0 in rotation. The target
                    ' and connection kind are resolved the same way as at the start.
                    endConnectionFEMstruts = {9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, 1.0, 1.0, 1.0}
                    Dim nd As Integer = 0
                    Dim IswallSeg = True

                    hasendCon = 1
                    TagtoConnectEnd = strutD.EndConnectionItemTag
                    Select Case strutD.ConnectEndItemType
                        Case Strut3DD.CONNECT_WALLSEGMENT

                            Dim ws = project.GetWallSegmentByTag(strutD.EndConnectionItemTag, -1)

                            If ws Is Nothing Then hasendCon = -1
                        Case Strut3DD.CONNECT_WALLITEM


                            Dim listnext As New List(Of PairItemSelection)
                            Dim vlist = project.GetWallItemsByTag(strutD.EndConnectionItemTag, listnext)
                            If vlist IsNot Nothing Then
                                If vlist.Count > 0 Then

                                    Dim myITEMINDEX = listnext(0)
                                    Dim mywallitem = vlist(0)
                                    Dim wallseg = project.WallPerimeters(myITEMINDEX.Index1).SEGS(myITEMINDEX.Index2)

                                    IswallSeg = UseContinuousWallModelForWallSegment(wallseg, project.WallPerimeters(myITEMINDEX.Index1))
                                    If IswallSeg = False Then
                                        Dim wstest = wallseg.GetItemList(project)
                                        Dim gsegment = wallseg.GetSegmentDx(project)
                                        Dim itemTagBasis = "WP_" & myITEMINDEX.Index1 & "_SEG_" & myITEMINDEX.Index2 & "_PILE_"
                                        If wstest Is Nothing = False Then

                                            For s = 0 To wstest.Count - 1
                                                Dim iitemtest = wstest(s)
                                                If iitemtest.Tag = strutD.EndConnectionItemTag Then
                                                    TagtoConnectEnd = itemTagBasis & s
                                                    hasendCon = 0
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' A wall item on a continuous wall model makes the end
                                        ' connect to the whole wall segment by its tag.
                                        TagtoConnectEnd = wallseg.Tag
                                    End If


                                Else
                                    hasendCon = -1
                                End If

                            End If

                    End Select

            End Select



            ' Same dispatch as at the start: 0 for springs, 1 for slab, 3 for soil. Any other
            ' value, including -1 from a missing target, leaves the end unconnected.
            Select Case hasendCon
                Case 0
                    struts.Last().addBeamToBeamConnectionSprings(TagtoConnectEnd, endConnectionFEMstruts(0), endConnectionFEMstruts(1), endConnectionFEMstruts(2), endConnectionFEMstruts(3), endConnectionFEMstruts(4), endConnectionFEMstruts(5))
                Case 1
                    struts.Last().addBeamToSlabConnection(TagtoConnectEnd, 2, endConnectionFEMstruts(0), endConnectionFEMstruts(1), endConnectionFEMstruts(2), endConnectionFEMstruts(3), endConnectionFEMstruts(4), endConnectionFEMstruts(5))
                Case 3
                    struts.Last().ConnectionToSoil(True)
                    struts.Last().MeshType = 1
            End Select

            ' Each brace connection in MyConnect is added to the strut's beam element only after
            ' both end connections are set.
            If strutD.MyConnect IsNot Nothing Then
                For Each mybraconn In strutD.MyConnect
                    AddBeamFEconnectionToElement(mybraconn, struts.Last(), project)
                Next

            End If


        Next


    End Sub

End Class
End Namespace
