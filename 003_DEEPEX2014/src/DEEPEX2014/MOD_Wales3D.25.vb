' Builds the plan geometry of a waler segment and the loads it takes from nearby walls and piles.
' GetStartEndNodes produces the start and end nodes. It takes them from a wall segment, from plan
' nodes or from a bracing line. It can then extend them to other walers, snap them to neighbouring
' offset walers, and move them sideways for plan width and wall offset. ExtensionToWaler and the
' joint step call back into other walers' node methods, so node results depend on the shared WLS
' list. The Get*Waler* and match methods resolve end connections by index, tag or plan-node
' identity. The load routines read GetHorizontalAngleRAD and write into MyWaler.RES(MyN).QL, wi
' and wj.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports DEEPEX2014.MOD_RC_Slab
Imports YieldPointLink.YieldPointLinkModule
Imports DeepExLinkCsharp

Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Class WaleSegment

        ' 0 -fixed to wall 1=wale


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        ''' <summary>
        ''' Returns a two-node list [start, end], or an empty list when a bracing-line waler's tag
        ''' is not found. Callers that index (0) and (1) need the two-node case. The steps run in a
        ''' fixed order: pick the source nodes, set Z, apply extensions, snap to offset neighbours
        ''' at joints, apply the plan-thickness offset, and finally apply the wall offset. P3 is
        ''' dereferenced when OffsetForPlanThickness is True, so it must be supplied then. With WLS
        ''' Nothing and ConsiderExtensions False, only the source, Z, plan and wall-offset steps
        ''' run.
        ''' </summary>
        Public Function GetStartEndNodes(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ConsiderExtensions As Boolean, Optional OffsetForPlanThickness As Boolean = False, Optional ByRef P3 As Project3D_Deep = Nothing) As List(Of NODE)
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
            Dim tracing As Boolean = False
            Dim nodesOut As New List(Of NODE)
            Dim startNode As NODE
            Dim endNode As NODE

            If ConnectToBracingLine = False Then
                If UseWallSegment = True Then
                    startNode = WP(WP_Index).SEGS(WS_Index).GetStartVertexDX(NN, NV)
                    endNode = WP(WP_Index).SEGS(WS_Index).GetEndVertexDX(NN, NV)
                Else
                    ' use plan nodes
                    If IsVar1() = True Then
                        ' A variable node supplies only X and Y, so a fresh NODE is filled here. Z
                        ' is set once both ends are chosen.
                        startNode = New NODE(False)
                        startNode.X = NV(N1()).X
                        startNode.Y = NV(N1()).Y


                    Else
                        startNode = NN(N1()).Clone(False)
                    End If

                    If IsVar2() = True Then
                        endNode = New NODE(False)
                        endNode.X = NV(N2()).X
                        endNode.Y = NV(N2()).Y

                    Else
                        endNode = NN(N2()).Clone(False)
                    End If

                End If
                ' Z overrides whatever height the source nodes carried, on every non-bracing path.
                startNode.Z = Z
                endNode.Z = Z

                ' The start extension runs first. The end extension then casts from the already
                ' moved start node. The direction does not change, because the new start lies on
                ' the same line.
                If ConsiderExtensions = True Then
                    If ExtendWalerStartType > 0 Then
                        ' Passing False casts the ray backwards from the start, away from the end.
                        ' This lets the waler reach a target that lies before its start.
                        Dim eN1 As Node3D = ExtensionToWaler(startNode, endNode, ExtendWalerStartType, ExtendStartToWalerTag, WLS, WP, False, NN, NV)

                        ' Nothing means no target tag or no hit, and the node then stays put. Only
                        ' X and Y are copied, so Z stays at Z.
                        If eN1 Is Nothing = False Then
                            startNode.X = eN1.X
                            startNode.Y = eN1.Y

                        End If

                    End If

                    If ExtendWalerEndType > 0 Then
                        Dim eN2 As Node3D = ExtensionToWaler(startNode, endNode, ExtendWalerEndType, ExtendEndToWalerTag, WLS, WP, True, NN, NV)

                        If eN2 Is Nothing = False Then
                            endNode.X = eN2.X
                            endNode.Y = eN2.Y

                        End If

                    End If
                End If

                ' new check for offset from previous beam in case of joint
                ' we need to take into account width to offset

                Dim p1 As Integer = Me.StartWalerIndex
                ' At a joint with a neighbour that is offset from its wall, each end moves to
                ' where this waler's infinite line crosses the neighbour's offset line. The two
                ' walers then meet at their offset lines rather than at the wall corner. Negative
                ' indexes skip this step.
                If WLS Is Nothing = False Then

                    If p1 >= 0 Then
                        If WLS(p1).OffsetFromWallType > 0 Then
                            ' The neighbour's line comes from the method that leaves out this
                            ' joint step, so the neighbour is not itself snapped back to this
                            ' waler.
                            Dim LineP1 As List(Of NODE) = WLS(p1).GetStartEndNodesNoOffsetFromConnectedWalers(NN, NV, WP, WLS, True)
                            Dim tNode As New NODE(False)
                            ' When the call returns False, the start node is left where it was.
                            If LinesInfiniteIntersectWithNodeDef(LineP1(0), LineP1(1), startNode, endNode, tNode) = True Then
                                startNode.X = tNode.X
                                startNode.Y = tNode.Y

                            End If


                        End If
                    End If

                    Dim P2 As Integer = Me.EndWalerIndex
                    If P2 >= 0 Then
                        If WLS(P2).OffsetFromWallType > 0 Then
                            Dim LineP1 As List(Of NODE) = WLS(P2).GetStartEndNodesNoOffsetFromConnectedWalers(NN, NV, WP, WLS, True)
                            Dim tnode As New NODE(False)
                            If LinesInfiniteIntersectWithNodeDef(LineP1(0), LineP1(1), startNode, endNode, tnode) = True Then
                                endNode.X = tnode.X
                                endNode.Y = tnode.Y

                            End If
                        End If
                    End If
                End If

                ' FindAnglefromX gives radians, and DEG converts to degrees before 90 is
                ' subtracted, because OffSetNode is given a degree angle. For a waler pointing
                ' along +X, ang becomes -90. Both ends shift by half the plan width along that
                ' perpendicular, which keeps length and direction.
                If OffsetForPlanThickness = True Then
                    Dim ang As Double

                    ang = FindAnglefromX(startNode, endNode)
                    ang = Mod_Math.DEG(ang) - 90
                    Dim ddOff1 As Double = (Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, WL_Index, P3, True) / 2)
                    OffSetNode(startNode, ddOff1, ang, 0)
                    OffSetNode(endNode, ddOff1, ang, 0)
                End If

                nodesOut.Add(startNode)
                nodesOut.Add(endNode)
            Else
                ' Connect to BRacing
                Dim BL As BracingLine3D = GetBracingLineByTag(Me.ConnectedBracingLineTag, WP)

                ' Bracing-line walers skip Z, extensions, joints and plan thickness. They only
                ' receive the wall offset below.
                If BL Is Nothing = False Then
                    ' The wales X_START and x_END nodes are actually the BracingLine Nodes
                    startNode = BL.FindRealNodeCoordinates(Me.X_START.X, False)
                    endNode = BL.FindRealNodeCoordinates(Me.X_END.X, False)
                    nodesOut.Add(startNode)
                    nodesOut.Add(endNode)
                End If

            End If

            'Offset for wall
            If nodesOut.Count > 1 AndAlso Me.OffsetFromWallType > 0 And Me.OffsetFromWall > 0 Then


                Dim S1ang As Double = Mod_Math.FindAnglefromX(nodesOut(0), nodesOut(1))
                Dim angP As Double = S1ang - (Math.PI * 0.5)
                Mod_Math.OffSetNodeRAD(nodesOut(0), Me.OffsetFromWall, angP, 0)
                Mod_Math.OffSetNodeRAD(nodesOut(1), Me.OffsetFromWall, angP, 0)


            End If

            Return nodesOut

        End Function

        ''' <summary>
        ''' Gives the same source nodes as GetStartEndNodes but for one given WallPerimeter. It
        ''' applies no extensions, joints or offsets, so the nodes lie on the wall line at height Z.
        ''' It returns an empty list when the bracing line is not found on that perimeter.
        ''' </summary>
        Public Function GetStartEndNodesAtWallPerimeter(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As WallPerimeter) As List(Of NODE)
            Dim tracing As Boolean = False
            Dim GetStartEndNodes As New List(Of NODE)
            Dim startNode As New NODE(False)
            Dim endNode As New NODE(False)

            If ConnectToBracingLine = False Then
                If UseWallSegment = True Then
                    startNode = WP.SEGS(WS_Index).GetStartVertexDX(NN, NV)
                    endNode = WP.SEGS(WS_Index).GetEndVertexDX(NN, NV)
                Else
                    ' use plan nodes
                    If IsVar1() = True Then
                        startNode.X = NV(N1()).X
                        startNode.Y = NV(N1()).Y
                    Else
                        startNode = NN(N1()).Clone(False)
                    End If

                    If IsVar2() = True Then
                        endNode.X = NV(N2()).X
                        endNode.Y = NV(N2()).Y
                    Else
                        endNode = NN(N2()).Clone(False)
                    End If

                End If
                startNode.Z = Z
                endNode.Z = Z

                GetStartEndNodes.Add(startNode)
                GetStartEndNodes.Add(endNode)
            Else
                ' Connect to BRacing
                Dim BL As BracingLine3D = GetBracingLineByTagOnWallPerimeter(ConnectedBracingLineTag, WP)

                If BL Is Nothing = False Then
                    ' The wales X_START and x_END nodes are actually the BracingLine Nodes
                    startNode = BL.FindRealNodeCoordinates(Me.X_START.X, False)
                    endNode = BL.FindRealNodeCoordinates(Me.X_END.X, False)
                    GetStartEndNodes.Add(startNode)
                    GetStartEndNodes.Add(endNode)
                End If

            End If

            Return GetStartEndNodes
        End Function
        ''' <summary>
        ''' Returns the Start,End Nodes, as Normal not offset and 3D
        ''' </summary>
        ''' <param name="NN"></param>
        ''' <returns></returns>
        Public Function GetStartEndNodesNoOffsetFromConnectedWalers(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ConsiderExtensions As Boolean) As List(Of NODE)
            ' Repeats GetStartEndNodes without the joint snap to neighbouring offset walers and
            ' without the plan-thickness offset. The wall offset at the end is still applied.
            ' GetStartEndNodes calls this on a neighbour to get that neighbour's line unaffected
            ' by the neighbour's own joints.
            Dim tracing As Boolean = False
            Dim GetStartEndNodes As New List(Of NODE)
            Dim startNode As NODE
            Dim endNode As NODE

            If ConnectToBracingLine = False Then
                If UseWallSegment = True Then
                    ' Here the wall-segment vertices are cloned before Z and X/Y are written into
                    ' them.
                    startNode = WP(WP_Index).SEGS(WS_Index).GetStartVertexDX(NN, NV).Clone(False)
                    endNode = WP(WP_Index).SEGS(WS_Index).GetEndVertexDX(NN, NV).Clone(False)
                Else
                    ' Fresh nodes take X and Y from variable entries. Fixed entries replace them
                    ' with clones.
                    startNode = New NODE(False)
                    endNode = New NODE(False)
                    ' use plan nodes
                    If IsVar1() = True Then
                        startNode.X = NV(N1()).X
                        startNode.Y = NV(N1()).Y
                    Else
                        startNode = NN(N1()).Clone(False)
                    End If

                    If IsVar2() = True Then
                        endNode.X = NV(N2()).X
                        endNode.Y = NV(N2()).Y
                    Else
                        endNode = NN(N2()).Clone(False)
                    End If

                End If
                startNode.Z = Z
                endNode.Z = Z

                If ConsiderExtensions = True Then
                    If ExtendWalerStartType > 0 Then
                        Dim eN1 As Node3D = ExtensionToWaler(startNode, endNode, ExtendWalerStartType, ExtendStartToWalerTag, WLS, WP, False, NN, NV)

                        If eN1 Is Nothing = False Then
                            startNode.X = eN1.X
                            startNode.Y = eN1.Y

                        End If

                    End If

                    If ExtendWalerEndType > 0 Then
                        Dim eN2 As Node3D = ExtensionToWaler(startNode, endNode, ExtendWalerEndType, ExtendEndToWalerTag, WLS, WP, True, NN, NV)

                        If eN2 Is Nothing = False Then
                            endNode.X = eN2.X
                            endNode.Y = eN2.Y

                        End If

                    End If
                End If


                GetStartEndNodes.Add(startNode)
                GetStartEndNodes.Add(endNode)
            Else
                ' Connect to BRacing
                Dim BL As BracingLine3D = GetBracingLineByTag(Me.ConnectedBracingLineTag, WP)

                If BL Is Nothing = False Then
                    ' The wales X_START and x_END nodes are actually the BracingLine Nodes
                    startNode = BL.FindRealNodeCoordinates(Me.X_START.X, False)
                    endNode = BL.FindRealNodeCoordinates(Me.X_END.X, False)
                    GetStartEndNodes.Add(startNode)
                    GetStartEndNodes.Add(endNode)
                End If

            End If


            'Offset for wall
            If GetStartEndNodes.Count > 1 AndAlso Me.OffsetFromWallType > 0 And Me.OffsetFromWall > 0 Then


                Dim S1ang As Double = Mod_Math.FindAnglefromX(GetStartEndNodes(0), GetStartEndNodes(1))
                Dim angP As Double = S1ang - (Math.PI * 0.5)
                Mod_Math.OffSetNodeRAD(GetStartEndNodes(0), Me.OffsetFromWall, angP, 0)
                Mod_Math.OffSetNodeRAD(GetStartEndNodes(1), Me.OffsetFromWall, angP, 0)


            End If

            Return GetStartEndNodes

        End Function

        ''' <summary>
        ''' Casts a ray from nn1 and returns where it hits the target waler's line as a Node3D, or
        ''' Nothing. ExtType is only tested against zero, so every nonzero type behaves alike here.
        ''' Example: nn1 (0,0), nn2 (10,0), LookFromNN1toNN2 False gives angle π. A target running
        ''' from (-3,-5) to (-3,5) is then hit at (-3,0).
        ''' </summary>
        Public Function ExtensionToWaler(ByRef nn1 As NODE, ByRef nn2 As NODE, ByRef ExtType As Integer,
                                         ByRef WLtagToMatch As String, ByRef WLS As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter),
                                         ByRef LookFromNN1toNN2 As Boolean, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Node3D

            If ExtType = 0 Then Return Nothing

            Dim WLOj As WaleSegment = ReturnFromTag(WLS, WLtagToMatch)
            If WLOj Is Nothing Then Return Nothing
            ' The target's nodes include its own extensions, joints and wall offset, so the
            ' extension ends on the target's offset line. A target that extends back to this
            ' waler is taken without its extensions, else the two would call each other endlessly.
            Dim TargetExt As Boolean = WLOj.ExtendStartToWalerTag <> Me.Tag And WLOj.ExtendEndToWalerTag <> Me.Tag
            Dim GetStartEndNodes As List(Of NODE) = WLOj.GetStartEndNodes(NN, NV, WP, WLS, TargetExt)
            If GetStartEndNodes Is Nothing Then Return Nothing
            ' A target whose node list has fewer than two entries, such as a bracing-line waler
            ' whose line is not found, gives no extension.
            If GetStartEndNodes.Count < 2 Then Return Nothing

            Dim ang As Double

            ' True casts from nn1 toward nn2, which is used for the end extension. False casts
            ' from nn1 away from nn2, which is used for the start extension.
            If LookFromNN1toNN2 = True Then
                ang = Mod_Math.FindAnglefromX(nn1, nn2)

            Else
                ang = Mod_Math.FindAnglefromX(nn2, nn1)

            End If
            Dim mnodeHit As New NODE(False)
            If Mod_Math.VectorLineSegmentIntersect(nn1, ang, GetStartEndNodes(0), GetStartEndNodes(1), mnodeHit, True) = True Then
                Return New Node3D() With {.X = mnodeHit.X, .Y = mnodeHit.Y, .Z = mnodeHit.Z}
            Else
                Return Nothing
            End If


        End Function

        ''' <summary>
        ''' Resolves the waler at the start. Without an extension, or with extensions ignored, it
        ''' returns WLS(StartWalerIndex). With extensions considered, the tagged target wins, and
        ''' StartWalerIndex is the fallback when the tag is not found. Any negative index yields
        ''' Nothing.
        ''' </summary>
        Public Function GetStartWaler(ByRef WLS As List(Of WaleSegment), OptConsiderExtensions As Boolean) As WaleSegment

            If Me.ExtendWalerStartType = 0 Then
                If StartWalerIndex < 0 Then Return Nothing
                Return WLS(StartWalerIndex)
            End If

            If OptConsiderExtensions = False Then
                If StartWalerIndex >= 0 Then
                    Return WLS(StartWalerIndex)
                Else
                    Return Nothing
                End If
            Else

                Dim wlo1 As WaleSegment = ReturnFromTag(WLS, Me.ExtendStartToWalerTag)
                If wlo1 Is Nothing = False Then
                    Return wlo1
                Else
                    If StartWalerIndex >= 0 Then
                        Return WLS(StartWalerIndex)
                    Else
                        Return Nothing
                    End If
                End If
            End If

        End Function

        ''' <summary>
        ''' Mirrors GetStartWaler for the end, using ExtendWalerEndType, ExtendEndToWalerTag and
        ''' EndWalerIndex.
        ''' </summary>
        Public Function GetEndWaler(ByRef WLS As List(Of WaleSegment), OptConsiderExtensions As Boolean) As WaleSegment

            If Me.ExtendWalerEndType = 0 Then
                If EndWalerIndex < 0 Then Return Nothing
                Return WLS(EndWalerIndex)
            End If

            If OptConsiderExtensions = False Then
                If EndWalerIndex >= 0 Then
                    Return WLS(EndWalerIndex)
                Else
                    Return Nothing
                End If
            Else

                Dim wlo1 As WaleSegment = ReturnFromTag(WLS, Me.ExtendEndToWalerTag)
                If wlo1 Is Nothing = False Then
                    Return wlo1
                Else
                    If EndWalerIndex >= 0 Then
                        Return WLS(EndWalerIndex)
                    Else
                        Return Nothing
                    End If
                End If
            End If

        End Function
        ''' <summary>
        ''' Unlike GetStartWaler, there is no fallback to StartWalerIndex when extensions are
        ''' considered. The result is whatever ReturnIndexFromTag gives for the tag.
        ''' OptConsiderExtensions defaults to True here, whereas GetEndWalerIndex requires it.
        ''' </summary>
        Public Function GetStartWalerIndex(ByRef WLS As List(Of WaleSegment), Optional OptConsiderExtensions As Boolean = True) As Integer

            If ExtendWalerStartType = 0 Then
                Return Me.StartWalerIndex
            ElseIf OptConsiderExtensions = False Then
                Return Me.StartWalerIndex
            Else
                Return ReturnIndexFromTag(WLS, Me.ExtendStartToWalerTag)
            End If
        End Function
        Public Function GetEndWalerIndex(ByRef WLS As List(Of WaleSegment), OptConsiderExtensions As Boolean) As Integer

            If ExtendWalerEndType = 0 Then

                Return Me.EndWalerIndex
            ElseIf OptConsiderExtensions = False Then

                Return Me.EndWalerIndex

            Else

                Return ReturnIndexFromTag(WLS, Me.ExtendEndToWalerTag)

            End If
        End Function

        ''' <summary>
        ''' An end counts as extended only when its resolved extension index is non-negative and
        ''' differs from the plain connection index. Example: StartWalerIndex 2 with a tag that
        ''' resolves to 5 gives True. A tag that resolves to 2 gives False.
        ''' </summary>
        Public Function HasExtensions(ByRef WLS As List(Of WaleSegment)) As Boolean

            Dim X As Integer = GetStartWalerIndex(WLS, True)
            If X >= 0 And X <> StartWalerIndex Then
                Return True
            End If
            X = GetEndWalerIndex(WLS, True)
            If X >= 0 And X <> EndWalerIndex Then
                Return True
            End If
            Return False
        End Function
        Public Function HasExtensionStart(ByRef WLS As List(Of WaleSegment)) As Boolean

            Dim X As Integer = GetStartWalerIndex(WLS, True)
            If X >= 0 And X <> StartWalerIndex Then
                Return True
            End If
            Return False
        End Function

        Public Function HasExtensionEnd(ByRef WLS As List(Of WaleSegment)) As Boolean


            Dim X As Integer = GetEndWalerIndex(WLS, True)
            If X >= 0 And X <> EndWalerIndex Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Uses GetStartEndNodes with WLS Nothing and no extensions, so joints and extensions are
        ''' skipped. The wall offset is parallel and leaves the angle unchanged. Two nodes are
        ''' required. IsFromEnd adds π, and one 2π is removed above 2π. Example: 1.5π from the end
        ''' gives 2.5π, which becomes 0.5π.
        ''' </summary>
        Public Function GetHorizontalAngleRAD(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), Optional ByVal IsFromEnd As Boolean = False) As Double
            Dim WLnodes As New List(Of NODE)
            WLnodes = GetStartEndNodes(NN, NV, WP, Nothing, False)
            Dim wAng As Double = FindAnglefromX(WLnodes(0), WLnodes(1))
            GetHorizontalAngleRAD = wAng
            If IsFromEnd = True Then
                GetHorizontalAngleRAD = GetHorizontalAngleRAD + (Math.PI)
            End If
            If GetHorizontalAngleRAD > (2 * Math.PI) Then
                GetHorizontalAngleRAD = (GetHorizontalAngleRAD - (2 * Math.PI))
            End If

        End Function
        ''' <summary>
        ''' True only when start matches start and end matches end, comparing both the variable flag
        ''' and the index. The same two nodes in reversed order give False.
        ''' </summary>
        Public Function WalesMatchPlanNodes(ByRef W2 As WaleSegment) As Boolean

            If IsVar1() <> W2.IsVar1() Then
                Return False
            ElseIf N1() <> W2.N1() Then
                Return False
            ElseIf IsVar2() <> W2.IsVar2() Then
                Return False
            ElseIf N2() <> W2.N2() Then
                Return False
            End If

            Return True
        End Function


        ''' <summary>
        ''' Bracing-line walers take the start index from the given wall segment's N1 instead of
        ''' from N1().
        ''' </summary>
        Public Function GetStartNodeIndex(ByRef WSEG As WallSegment) As Integer

            Dim outP As Integer = N1()

            If ConnectToBracingLine = True Then
                outP = WSEG.N1
            End If
            Return outP
        End Function
        ''' <summary>
        ''' Looks up this waler's own wall segment through WP_Index and WS_Index and defers to the
        ''' segment overload.
        ''' </summary>
        Public Function GetStartNodeIndex(ByRef WP As List(Of WallPerimeter)) As Integer
            Return GetStartNodeIndex(WP(WP_Index).SEGS(WS_Index))
        End Function

        Public Function GetEndNodeIndex(ByRef WSEG As WallSegment) As Integer
            Dim outP As Integer = N2()
            If ConnectToBracingLine = True Then

                outP = WSEG.N2
            End If
            Return outP
        End Function
        Public Function GetEndNodeIndex(ByRef WP As List(Of WallPerimeter)) As Integer
            Return GetEndNodeIndex(WP(WP_Index).SEGS(WS_Index))
        End Function


        ''' <summary>
        ''' Finds the point LfromStart along the start-to-end line, including extensions when
        ''' requested, and copies it into Nval. It returns False when Find_NodeBetweenNodes fails,
        ''' and Nval is then left untouched.
        ''' </summary>
        Public Function GetNodeAtLengthFromStart(ByRef LfromStart As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                                 ByRef WP As List(Of WallPerimeter), ByRef Nval As NODE, ByRef WLS As List(Of WaleSegment),
                                                 ByRef OptConsiderWalerExt As Boolean) As Boolean
            Dim Ntarg As NODE
            Dim NL As New List(Of NODE)
            NL = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerExt)
            If Find_NodeBetweenNodes(NL(0), NL(1), LfromStart, Ntarg, True) = False Then Return False
            Copy_Node3D(Ntarg, Nval)
            Return True

        End Function

        ''' <summary>
        ''' True when either end of this waler has the same flag and index as W2's start.
        ''' </summary>
        Public Function WalesMatchW2PlanNodesOnStart(ByRef W2 As WaleSegment) As Boolean
            If IsVar1() = W2.IsVar1() Then
                If N1() = W2.N1() Then
                    Return True
                End If

            End If

            If IsVar2() = W2.IsVar1() Then
                If N2() = W2.N1() Then
                    Return True
                End If

            End If

            Return False
        End Function
        ''' <summary>
        ''' True when either end of this waler has the same flag and index as W2's end.
        ''' ConnectedWaleNextEndLookAtStart returns exactly this result.
        ''' </summary>
        Public Function WalesMatchW2PlanNodesOnEnd(ByRef W2 As WaleSegment) As Boolean

            If IsVar1() = W2.IsVar2() Then
                If N1() = W2.N2() Then

                    Return True
                End If

            End If

            If IsVar2() = W2.IsVar2() Then
                If N2() = W2.N2() Then

                    Return True
                End If

            End If

            Return False
        End Function

        Public Function ConnectedWaleNextEndLookAtStart(ByRef W2 As WaleSegment) As Boolean

            If WalesMatchW2PlanNodesOnEnd(W2) = True Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' The four single-end checks below compare one chosen end of this waler with one chosen
        ''' end of W2, each by flag and index.
        ''' </summary>
        Public Function WaleStartMatchesW2PlanNodesOnEnd(ByRef W2 As WaleSegment) As Boolean


            If IsVar1() = W2.IsVar2 Then
                If N1() = W2.N2 Then

                    Return True
                End If

            End If

            Return False


        End Function
        Public Function WaleStartMatchesW2PlanNodesOnStart(ByRef W2 As WaleSegment) As Boolean


            If IsVar1() = W2.IsVar1 Then
                If N1() = W2.N1 Then

                    Return True
                End If

            End If

            Return False


        End Function

        Public Function WaleEndMatchesW2PlanNodesOnEnd(ByRef W2 As WaleSegment) As Boolean


            If IsVar2() = W2.IsVar2 Then
                If N2() = W2.N2 Then

                    Return True
                End If

            End If

            Return False


        End Function
        Public Function WaleEndMatchesW2PlanNodesOnStart(ByRef W2 As WaleSegment) As Boolean


            If IsVar2() = W2.IsVar1 Then
                If N2() = W2.N1 Then

                    Return True
                End If

            End If

            Return False


        End Function

        ''' <summary>
        ''' Only an end whose waler index equals -3 gathers loads from adjacent wall segments. The
        ''' start uses N1() and the end uses N2() as the shared node.
        ''' </summary>
        Public Sub CalculateLineLoadsDueToAdjacentWallSegments(ByRef MyN As Integer, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), Optional Istart1 As Integer = -1, Optional ByVal Iend2 As Integer = -1)

            If StartWalerIndex = -3 Then
                '///Has connections at start of wallsegment
                CalculateLineLoadDueToAdjWallSegments(MyN, N1(), WP, NN, NV, Istart1, Iend2)
            End If


            If EndWalerIndex = -3 Then
                '////has connections at end of the wall segment
                CalculateLineLoadDueToAdjWallSegments(MyN, N2(), WP, NN, NV, Istart1, Iend2)

            End If

        End Sub

        ''' <summary>
        ''' Visits every perimeter, clamping MyN to the last IsActive entry. Example: MyN 7 with an
        ''' upper bound of 4 reads entry 4. Every active segment connected at nodeEND1, except this
        ''' waler's own segment, adds a load.
        ''' </summary>
        Private Sub CalculateLineLoadDueToAdjWallSegments(ByRef MyN1 As Integer, ByRef nodeEND1 As Integer,
                                                         ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), Optional Istart1 As Integer = -1, Optional Iend2 As Integer = -1)
            Dim myN As Integer

            For i As Integer = 0 To WP.Count - 1

                myN = Math.Min(MyN1, WP(i).IsActive.GetUpperBound(0))
                If WP(i).IsActive(myN) Then
                    Dim i2 As New List(Of Integer)
                    i2 = WP(i).GenerateListOfConnectedWallSegments(nodeEND1)
                    If i2.Count > 0 Then
                        For j As Integer = 0 To i2.Count - 1
                            If i <> WP_Index OrElse i2(j) <> WS_Index Then
                                CalculateLineLoadDueToAdjWallSegment(MyN1, nodeEND1, WP, WP(i).SEGS(i2(j)), NN, NV, Istart1, Iend2)
                            End If
                        Next
                    End If
                End If
            Next i


        End Sub


        ''' <summary>
        ''' Chooses the result point that receives the load. The start defaults to 0 or Istart1.
        ''' When nodeEND1 is this waler's end node, the last wj index or Iend2 is used instead. The
        ''' value is added with += so several adjacent segments accumulate at one point.
        ''' </summary>
        Private Sub CalculateLineLoadDueToAdjWallSegment(ByRef MyN As Integer, ByRef nodeEND1 As Integer,
                                                         ByRef WP As List(Of WallPerimeter), ByRef SEG1 As WallSegment, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), Optional Istart1 As Integer = -1, Optional Iend2 As Integer = -1)
            Dim i1 As Integer = 0
            If Istart1 > -1 Then
                i1 = Istart1

            End If

            If N2() = nodeEND1 Then
                If Iend2 < 0 Then
                    i1 = MyWaler.RES(MyN).wj.GetUpperBound(0)
                Else
                    i1 = Iend2
                End If
            End If
            MyWaler.RES(MyN).QL(i1) += CalculateLineLoadDueToAdjWallSeg(MyN, WP, SEG1, NN, NV, i1)

        End Sub

        ''' <summary>
        ''' The load equals max(wi, wj) at i1 times half the segment's plan length times |cos| of
        ''' the angle between that segment and this waler. Example: w 20 and length 6 give 60. At
        ''' 60° the factor is 0.5, so the result is 30. A perpendicular segment adds 0.
        ''' </summary>
        Public Function CalculateLineLoadDueToAdjWallSeg(ByRef MyN As Integer, ByRef WP As List(Of WallPerimeter),
                                                        ByRef SEG1 As WallSegment, ByRef NN As List(Of NODE),
                                                        ByRef NV As List(Of NODE_VAR), ByRef i1 As Integer) As Double

            Dim wi As Double
            Dim HalfL As Double
            Dim SegL As Double
            Dim LoadAngleToTransform As Double
            Dim myAngle As Double
            Dim myAngleFromX As Double
            wi = Math.Max(MyWaler.RES(MyN).wj(i1), MyWaler.RES(MyN).wi(i1))
            SegL = SEG1.ReturnSegmentPlanLength(NN, NV)
            HalfL = SegL * wi * 0.5


            myAngle = GetHorizontalAngleRAD(NN, NV, WP, False)
            myAngleFromX = SEG1.GetAngleFromXrad(NN, NV)

            LoadAngleToTransform = Math.Abs(Math.Cos(myAngleFromX - myAngle))


            Return HalfL * LoadAngleToTransform

        End Function

        ''' <summary>
        ''' Loffset is a value pased to change the actual pile distribution....2015-04-04 It was putting a load on the last pile
        '''
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="WP"></param>
        ''' <param name="NN"></param>
        ''' <param name="NV"></param>
        Public Sub PlacePilePointLoads(ByRef MyN As Integer, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep, ByRef Loffset As Double, ByRef i1LIM As Integer, ByRef i2LIM As Integer)
            ' Mode 0 collects item positions of types 0 and 3, and mode 1 passes an empty type
            ' list. Mode 2 and any other mode leave nothing to place and return without changing
            ' results. Positions are sorted before the Loffset shift, so their order is kept.
            Dim PilesAtX As New List(Of Double) 'leaves length x along our waler where piles are
            Select Case LoadAnalysisMode
                Case 0 ' single wall items
                    With WP(WP_Index).SEGS(WS_Index)
                        Dim someTyp As New List(Of Integer)
                        someTyp.Add(0)
                        someTyp.Add(3)
                        PilesAtX = .GetPositionOfSingleWallItems(Me.Z, someTyp, P3)
                        If PilesAtX.Count = 0 Then

                            Exit Sub
                        End If
                    End With
                Case 2 ' automatic
                    Exit Sub
                Case 1 ' user pre-defined
                    With WP(WP_Index).SEGS(WS_Index)
                        Dim someTyp As New List(Of Integer)
                        PilesAtX = .GetPositionOfSingleWallItems(Me.Z, someTyp, P3)
                        If PilesAtX.Count = 0 Then

                            Exit Sub
                        End If
                    End With

            End Select

            If PilesAtX.Count = 0 Then Exit Sub

            PilesAtX.Sort()
            If Loffset <> 0 Then
                ListAddVal(PilesAtX, Loffset)

            End If
            Dim lvals As New List(Of Double)

            lvals = PlacePilePointLoadsWithAdjacentWalls(MyN, PilesAtX, WP, NN, NV)

            ' The two limit points are cleared before the pile loads are written. A pile that
            ' lands on a limit index therefore keeps its own load. Each pile's load is assigned
            ' rather than added.
            Me.MyWaler.RES(MyN).QL(i1LIM) = 0
            Me.MyWaler.RES(MyN).QL(i2LIM) = 0
            Dim i1 As Integer
            ' Only as many piles as there are computed loads are placed. Any extra positions or
            ' loads are ignored.
            For i As Integer = 0 To Math.Min(PilesAtX.Count - 1, lvals.Count - 1)
                i1 = Find_iAtX((PilesAtX(i)))
                Me.MyWaler.RES(MyN).QL(i1) = lvals(i)

            Next

            'reset wi, wj to zero
            For pt As Integer = i1LIM To i2LIM
                Me.MyWaler.RES(MyN).wi(pt) = 0
                Me.MyWaler.RES(MyN).wj(pt) = 0

            Next


        End Sub

    End Class

End Module
End Namespace
