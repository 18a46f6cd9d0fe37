' Models a basement wall as a straight plan segment from N1 to N2 with base and top elevations, a
' thickness, a stage window and connectors to neighbouring items. SetDrawingNodes and GetFEMnodes
' both resolve N1 and N2 first: they either keep the stored user nodes or copy them from the
' project wall segment whose tag is WallSegmentTag. SetDrawingNodes then builds a four-corner plan
' rectangle in PT, and GetFEMnodes builds four 3D corners of the wall face, whose elevations may
' come from connected slabs. Clone, WriteToXML and ReadXML copy and persist the fields, and the
' shared helpers handle selection hit-testing, tag lookup and matching walls stacked on the same
' segment by exact elevation.
Namespace DEEPEX2014
Public Module MOD_BasementWall
    Public Class BasementWall
        Public NAME As String
        Public TAG As String
        Public N1 As New NODE(False)
        Public N2 As New NODE(False)
        ''' <summary>
        ''' Chooses where N1 and N2 come from. Nodes_User (0) keeps the stored nodes.
        ''' Nodes_ConnectedToWallSegment (1, the default) overwrites them from the wall segment
        ''' named by WallSegmentTag each time SetDrawingNodes or GetFEMnodes runs.
        ''' </summary>
        Public NodeDefinitionMode As Integer = 1
        Public Const Nodes_User As Integer = 0
        Public Const Nodes_ConnectedToWallSegment As Integer = 1
        Public WallSegmentTag As String
        Public ZBASE As Double 'Elevation at base
        Public ZTOP As Double 'Elevation at top (Note: Can be used for stacking walls)
        Public THICK As Double = 3.0  'Thickness
        ''' <summary>
        ''' Rebuilt from scratch by SetDrawingNodes as four plan corners, all at ZBASE. Clone and
        ''' the XML methods carry the last built set as it stands.
        ''' </summary>
        Public PT As New List(Of MOD_NodeClass.NODE) 'is user nodes clockwise or anticlock
        Public ConcMatIndex As Integer = 0
        ''' <summary>
        ''' Together with StageRemove this defines the stage window tested by IsActive. A negative
        ''' StageRemove means the wall is never removed.
        ''' </summary>
        Public StageActivate As Integer = 1
        Public StageRemove As Integer = -1

        Public MyDetect As New MOD_NewDrawingFunctions.DetectionPath
        ''' <summary>
        ''' In GetFEMnodes, Independent uses ZBASE and ZTOP as they are. HostedOnSlab lets slab
        ''' connectors at the bottom and top replace those elevations.
        ''' </summary>
        Public ConnectionTypeGeneral As Integer = CONNECT_General.Independent
        Public ConnectionStart As New MOD_ITEM3D_CONNECTOR.Item3D_Connector  'Describes the connection/interaction to The Start Node
        Public ConnectionEnd As New MOD_ITEM3D_CONNECTOR.Item3D_Connector   'Describes the connection/interaction to The end node
        Public ConnectionBot As New MOD_ITEM3D_CONNECTOR.Item3D_Connector  'Describes the connection/interaction to the BASE   This shares the same X,Y Nodes as startnode, additional nodes for start node entry are same node uppwards
        Public ConnectionTop As New MOD_ITEM3D_CONNECTOR.Item3D_Connector 'Describes the connection/interaction to the TOP    This shares the same X,Y Nodes as startnode, additional nodes for start node entry are same node uppwards
        Public ConnectionSlabs As New List(Of MOD_ITEM3D_CONNECTOR.Item3D_Connector)    'Allows us to model this wall as acting at various points
        ''' <summary>
        ''' Must run before PT is used for drawing, and before GetVolume for segment-linked walls,
        ''' because it refreshes N1 and N2 from the project.
        ''' </summary>
        Public Sub SetDrawingNodes(ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Select Case Me.NodeDefinitionMode
                Case BasementWall.Nodes_User
                Case BasementWall.Nodes_ConnectedToWallSegment
                    'Try and pick up the nodes from P3
                    Dim INDEX As Integer = -1
                    ' If no segment has this tag, WS1 is Nothing and N1 and N2 keep whatever
                    ' values they already had. The rectangle below is then built from those
                    ' values.
                    Dim WS1 As WallSegment = P3.GetWallSegmentByTag(WallSegmentTag, INDEX)
                    If WS1 IsNot Nothing Then
                        Me.N1 = WS1.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                        Me.N2 = WS1.GetEndVertexDX(P3.NODES, P3.NODES_VAR)
                    End If
            End Select
            PT.Clear()
            'Define the 4 corners
            Dim XXX(3), YYY(3) As Double
            Dim dist As Double = MOD_Math.Node_DistancePlan(N1, N2)
            Dim Angu As Double = MOD_Math.FindAnglefromX(N1, N2)

            XXX(1) = dist
            XXX(2) = dist

            YYY(2) = -THICK
            YYY(3) = YYY(2)

            ' Rotation is about the local origin and happens before the move, so corner 0 lands
            ' exactly on N1. Moving first would rotate about the project origin instead. When Angu
            ' is 0 the corners are only shifted: N1=(2,1), dist 4 and THICK 3 give (2,1), (6,1),
            ' (6,-2), (2,-2).
            If Angu <> 0 Then
                MOD_Math.Rotate_CoordinatesMult(XXX, YYY, 0, 0, Angu)
            End If
            MOD_Math.Move_Coordinates(XXX, YYY, N1.X, N1.Y)

            ' Corners are added in index order, tracing the rectangle perimeter so consecutive
            ' points share an edge.
            For ICH As Integer = 0 To 3
                PT.Add(New NODE(False) With {.X = XXX(ICH), .Y = YYY(ICH), .Z = ZBASE})
            Next

        End Sub
        ''' <summary>
        ''' Calls Clone with its default CopyTag True, so the copies keep their tags. The source
        ''' list itself is left unchanged.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of BasementWall)) As List(Of BasementWall)
            CloneList = New List(Of BasementWall)
            For Each ITEM In L
                CloneList.Add(ITEM.Clone)
            Next
        End Function
        ''' <summary>
        ''' With CopyTag False, TAG stays Nothing so the caller can assign a new one. Nodes,
        ''' connectors and PT are copied through their own clone routines rather than shared by
        ''' reference.
        ''' </summary>
        Public Function Clone(Optional ByVal CopyTag As Boolean = True) As BasementWall
            Dim NEWWALL As New BasementWall
            If CopyTag Then NEWWALL.TAG = Me.TAG
            NEWWALL.NAME = Me.NAME
            NEWWALL.ConnectionBot = Me.ConnectionBot.Clone()
            NEWWALL.ConnectionEnd = Me.ConnectionEnd.Clone()
            NEWWALL.ConnectionStart = Me.ConnectionStart.Clone()
            NEWWALL.ConnectionTop = Me.ConnectionTop.Clone()
            NEWWALL.N1 = Me.N1.Clone(True)
            NEWWALL.N2 = Me.N2.Clone(True)
            NEWWALL.NAME = Me.NAME
            NEWWALL.NodeDefinitionMode = Me.NodeDefinitionMode
            NEWWALL.PT = MOD_NodeClass.NODE.CloneList(Me.PT)
            NEWWALL.ZBASE = Me.ZBASE
            NEWWALL.ZTOP = Me.ZTOP
            NEWWALL.THICK = Me.THICK
            NEWWALL.ConnectionTypeGeneral = Me.ConnectionTypeGeneral
            NEWWALL.WallSegmentTag = Me.WallSegmentTag
            NEWWALL.StageActivate = Me.StageActivate
            NEWWALL.StageRemove = Me.StageRemove
            Return NEWWALL
        End Function
        ''' <summary>
        ''' Each wall is written through WriteToXML with its zero-based list position, converted to
        ''' text, as its ID attribute.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of BasementWall), Optional ByVal GENNAME As String = "BasementWallList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim NODECOUNT As Integer = -1
            For Each ITEM In L
                NODECOUNT += 1
                ITEM.WriteToXML(w, NODECOUNT)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L first, so the result replaces the list contents rather than adding to them.
        ''' Only child elements named BasementWall become walls, and the ID attributes are not read
        ''' back.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of BasementWall))
            L.Clear()
            For Each NODE1 As System.Xml.XmlNode In wn
                Select Case NODE1.LocalName
                    Case "BasementWall"
                        Dim ITEM As New BasementWall
                        ITEM.ReadXML(NODE1.ChildNodes)
                        L.Add(ITEM)
                End Select
            Next
        End Sub


        ''' <summary>
        ''' Numeric fields are turned into text by implicit conversion. ReadXML matches elements by
        ''' name, so the order written here does not matter when reading back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "BasementWall")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Me.NAME)
            w.WriteElementString("TAG", Me.TAG)

            w.WriteElementString("NodeDefinitionMode", Me.NodeDefinitionMode)
            w.WriteElementString("WallSegmentTag", Me.WallSegmentTag)

            w.WriteElementString("ZBASE", Me.ZBASE)
            w.WriteElementString("ZTOP", Me.ZTOP)
            w.WriteElementString("THICK", Me.THICK)
            w.WriteElementString("StageActivate", Me.StageActivate)
            w.WriteElementString("StageRemove", Me.StageRemove)
            w.WriteElementString("ConnectionTypeGeneral", Me.ConnectionTypeGeneral)

            Call MOD_XML.WriteNode3ToXML(w, N1, "N1", "1")
            Call MOD_XML.WriteNode3ToXML(w, N2, "N2", "1")
            Call MOD_XML.WriteNode3toXMLlist(w, PT, "PT", "List")
            Call ConnectionStart.WriteToXML(w, "Start", "ConnectionStart")
            Call ConnectionEnd.WriteToXML(w, "End", "ConnectionEnd")
            Call ConnectionTop.WriteToXML(w, "Top", "ConnectionTop")
            Call ConnectionBot.WriteToXML(w, "Bot", "ConnectionBot")

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Elements that are absent leave the field at its default, for example THICK 3.0 and
        ''' NodeDefinitionMode 1. Numeric fields are assigned from InnerText by implicit VB
        ''' conversion, which throws on text that is not numeric.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each NODE1 As System.Xml.XmlNode In wn

                Select Case NODE1.LocalName
                    Case "NAME"
                        NAME = NODE1.InnerText
                    Case "TAG"
                        TAG = NODE1.InnerText


                    Case "NodeDefinitionMode"
                        NodeDefinitionMode = NODE1.InnerText
                    Case "WallSegmentTag"
                        WallSegmentTag = NODE1.InnerText

                    Case "ZBASE"
                        ZBASE = NODE1.InnerText
                    Case "ZTOP"
                        ZTOP = NODE1.InnerText
                    Case "THICK"
                        THICK = NODE1.InnerText

                    Case "StageActivate"
                        StageActivate = NODE1.InnerText
                    Case "StageRemove"
                        StageRemove = NODE1.InnerText
                    Case "ConnectionTypeGeneral"
                        ConnectionTypeGeneral = NODE1.InnerText
                    Case "N1"
                        Call MOD_XML.ReadNodeFromXML(NODE1, N1)
                    Case "N2"
                        Call MOD_XML.ReadNodeFromXML(NODE1, N2)
                    Case "PT"
                        Call MOD_XML.ReadNode3toXMLlist(NODE1.ChildNodes, PT)
                    Case "ConnectionStart"
                        Call ConnectionStart.ReadXML(NODE1.ChildNodes)
                    Case "ConnectionEnd"
                        Call ConnectionEnd.ReadXML(NODE1.ChildNodes)
                    Case "ConnectionTop"
                        Call ConnectionTop.ReadXML(NODE1.ChildNodes)
                    Case "ConnectionBot"
                        Call ConnectionBot.ReadXML(NODE1.ChildNodes)
                End Select
            Next
            ' In VB a Nothing string compares equal to "". A wall whose NAME element is missing or
            ' empty is therefore named after its TAG.
            If NAME = "" Then NAME = Me.TAG
        End Sub
        ''' <summary>
        ''' Active from StageActivate inclusive up to StageRemove exclusive. For StageActivate 1 and
        ''' StageRemove 4, stages 1 to 3 return True while stages 0 and 4 return False. With the
        ''' defaults 1 and -1, every stage from 1 on is active.
        ''' </summary>
        Public Function IsActive(ByRef MyN As Integer) As Boolean
            If MyN >= Me.StageActivate Then
                If Me.StageRemove >= 0 Then
                    If MyN >= Me.StageRemove Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Returns the index that GetWallSegmentByTag writes into its ByRef INDEX argument. It
        ''' returns -1 without looking anything up when the nodes are user defined or the tag is
        ''' empty.
        ''' </summary>
        Public Function ConnectedWallPerimeterIndex(ByRef P3 As MOD_3D_Project.Project3D_Deep) As Integer
            Select Case Me.NodeDefinitionMode
                Case Nodes_User
                    Return -1
                Case Else
                    If Me.WallSegmentTag = "" Then Return -1
                    Dim INDEX As Integer = -1
                    Dim WS1 As WallSegment = P3.GetWallSegmentByTag(WallSegmentTag, INDEX)
                    Return INDEX
            End Select

        End Function
        ''' <summary>
        ''' Plan length × thickness × height, using Abs so the order of ZTOP and ZBASE does not
        ''' matter. N1 to N2 of 10, THICK 3, ZTOP 0 and ZBASE -4 give 10 × 3 × 4 = 120. The stored
        ''' N1 and N2 are used without being refreshed from the segment.
        ''' </summary>
        Public Function GetVolume() As Double
            Dim LEN As Double = MOD_Math.Node_DistancePlan(N1, N2)
            GetVolume = LEN * THICK * Math.Abs(ZTOP - ZBASE)
        End Function
        ''' <summary>
        ''' Returns Nothing, not an empty list, when L is Nothing or empty. Each wall's IsSelected
        ''' is set to its own hit result, so earlier selections are cleared. ChangeHasOccured is
        ''' only ever set to True, so the caller must initialise it.
        ''' </summary>
        Public Shared Function ListOfDetectedItems(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of BasementWall), ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim LRET As New List(Of Integer)
            For ich As Integer = 0 To L.Count - 1
                If L(ich).MyDetect.IsDetected(MyX, MyY) = True Then
                    If L(ich).MyDetect.IsSelected = False Then ChangeHasOccured = True
                    L(ich).MyDetect.IsSelected = True
                    LRET.Add(ich)
                Else
                    If L(ich).MyDetect.IsSelected = True Then ChangeHasOccured = True
                    L(ich).MyDetect.IsSelected = False
                End If
            Next ich

            Return LRET
        End Function
        ''' <summary>
        ''' Each label lists ZTOP first and then ZBASE, both rounded to 3 decimals. Every index in
        ''' iSEL must be valid for L.
        ''' </summary>
        Public Shared Function ReturnListOfItems(ByRef L As List(Of BasementWall), ByRef iSEL As List(Of Integer)) As List(Of String)
            ReturnListOfItems = New List(Of String)
            For Each ITEM As Integer In iSEL
                ReturnListOfItems.Add(L(ITEM).NAME & ": From EL: " & Math.Round(L(ITEM).ZTOP, 3) & " to " & Math.Round(L(ITEM).ZBASE, 3))
            Next
        End Function
        ''' <summary>
        ''' Linear search that returns the first wall with an equal TAG, or Nothing when there is no
        ''' match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of BasementWall), ByRef ValTag As String) As BasementWall
            For Each LL As BasementWall In ST3
                If LL.TAG = ValTag Then Return LL
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Compares both elevations with exact Double equality, so values that differ only by
        ''' rounding do not match. Me is included if it is in L and carries the same segment tag.
        ''' </summary>
        Public Function ReturnMatchingWallTagEndElevations(ByRef L As List(Of BasementWall), ByRef WALLSEG_TAG_TO_MATCH As String) As List(Of BasementWall)
            'Same as ReturnMatchingWallTag but ALSO the Old wall (ME) is head2head with the new wall
            Dim LRET As New List(Of BasementWall)
            For Each ITEM As BasementWall In L
                If ITEM.WallSegmentTag = WALLSEG_TAG_TO_MATCH Then
                    If ITEM.ZBASE = Me.ZBASE And ITEM.ZTOP = Me.ZTOP Then
                        LRET.Add(ITEM)
                    End If
                End If
            Next
            'NOW WE HAVE A SEGMENT ITEM IN MATCH WITH THIS ITEM, FIND ALL OTHER WITH MATCHING TAG AND LEVEL
            Return LRET
        End Function
        ''' <summary>
        ''' Finds walls on the same segment that sit directly on top of Me, meaning their ZBASE
        ''' exactly equals Me.ZTOP.
        ''' </summary>
        Public Function ReturnMatchingWallTagAtTop(ByRef L As List(Of BasementWall), ByRef WALLSEG_TAG_TO_MATCH As String) As List(Of BasementWall)
            'Same as ReturnMatchingWallTag but ALSO the Old wall (ME) is head2head with the new wall
            Dim LRET As New List(Of BasementWall)
            For Each ITEM As BasementWall In L
                If ITEM.WallSegmentTag = WALLSEG_TAG_TO_MATCH Then
                    If ITEM.ZBASE = Me.ZTOP Then
                        LRET.Add(ITEM)
                    End If
                End If
            Next
            'NOW WE HAVE A SEGMENT ITEM IN MATCH WITH THIS ITEM, FIND ALL OTHER WITH MATCHING TAG AND LEVEL
            Return LRET
        End Function
        ''' <summary>
        ''' Finds walls on the same segment that sit directly below Me, meaning their ZTOP exactly
        ''' equals Me.ZBASE.
        ''' </summary>
        Public Function ReturnMatchingWallTagAtBot(ByRef L As List(Of BasementWall), ByRef WALLSEG_TAG_TO_MATCH As String) As List(Of BasementWall)
            'Same as ReturnMatchingWallTag but ALSO the Old wall (ME) is head2head with the new wall
            Dim LRET As New List(Of BasementWall)
            For Each ITEM As BasementWall In L
                If ITEM.WallSegmentTag = WALLSEG_TAG_TO_MATCH Then
                    If ITEM.ZTOP = Me.ZBASE Then
                        LRET.Add(ITEM)
                    End If
                End If
            Next
            'NOW WE HAVE A SEGMENT ITEM IN MATCH WITH THIS ITEM, FIND ALL OTHER WITH MATCHING TAG AND LEVEL
            Return LRET
        End Function
        ''' <summary>
        ''' Exit For stops the inner loop at the first matching connector. A wall whose several slab
        ''' connectors name the same slab is therefore added only once.
        ''' </summary>
        Public Shared Function ListOfBasementwallsConnectedToSlab(ByRef L As List(Of BasementWall), ByRef SLAB_TAG As String) As List(Of BasementWall)
            Dim LRET As New List(Of BasementWall)
            For Each ITEM In L
                For Each iTest In ITEM.ConnectionSlabs
                    If iTest.ConnectionItemTag = SLAB_TAG Then
                        LRET.Add(ITEM)
                        Exit For
                    End If
                Next
            Next
            Return LRET
        End Function
        ''' <summary>
        ''' Nodes come out in the order N1 bottom, N1 top, N2 top, N2 bottom, forming a loop around
        ''' the wall face. A NodeDefinitionMode or ConnectionTypeGeneral outside the handled cases
        ''' returns an empty list.
        ''' </summary>
        Public Function GetFEMnodes(ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of MOD_RC_Slab.Node3D)
            GetFEMnodes = New List(Of MOD_RC_Slab.Node3D)
            Select Case Me.NodeDefinitionMode
                Case Nodes_User
                    Select Case Me.ConnectionTypeGeneral
                        Case CONNECT_General.Independent
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N1.X, .Y = Me.N1.Y, .Z = Me.ZBASE})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N1.X, .Y = Me.N1.Y, .Z = Me.ZTOP})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N2.X, .Y = Me.N2.Y, .Z = Me.ZTOP})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N2.X, .Y = Me.N2.Y, .Z = Me.ZBASE})
                        Case CONNECT_General.HostedOnSlab
                            Dim ZUSE1 As Double = Me.ZBASE
                            Dim ZUSE2 As Double = Me.ZTOP
                            ' The bottom elevation is replaced only when the bottom connector is
                            ' of Slab type and a slab with its tag exists. It then becomes that
                            ' slab's centre elevation; otherwise ZBASE is kept. The top connector
                            ' below follows the same rule against ZTOP.
                            If Me.ConnectionBot.ConnectionItemType = MOD_ITEM3D_CONNECTOR.CONNECT3D_Item_Types.Slab Then
                                Dim MYSL As Slab3D = Slab3D.ReturnFromTag(P3.Slabs3D, Me.ConnectionBot.ConnectionItemTag)
                                If Not MYSL Is Nothing Then
                                    ZUSE1 = MYSL.GetCenterElevation(P3.Surfaces3D, P3)
                                End If
                            End If
                            If Me.ConnectionTop.ConnectionItemType = MOD_ITEM3D_CONNECTOR.CONNECT3D_Item_Types.Slab Then
                                Dim MYSL As Slab3D = Slab3D.ReturnFromTag(P3.Slabs3D, Me.ConnectionTop.ConnectionItemTag)
                                If Not MYSL Is Nothing Then
                                    ZUSE2 = MYSL.GetCenterElevation(P3.Surfaces3D, P3)
                                End If
                            End If
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N1.X, .Y = Me.N1.Y, .Z = ZUSE1})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N1.X, .Y = Me.N1.Y, .Z = ZUSE2})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N2.X, .Y = Me.N2.Y, .Z = ZUSE2})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = Me.N2.X, .Y = Me.N2.Y, .Z = ZUSE1})

                    End Select
                Case Nodes_ConnectedToWallSegment
                    'Try and pick up the nodes from P3
                    Dim INDEX As Integer = -1
                    ' Same lookup as SetDrawingNodes. As a side effect it overwrites the wall's
                    ' stored N1 and N2, which then also affects GetVolume and later drawing.
                    Dim WS1 As WallSegment = P3.GetWallSegmentByTag(WallSegmentTag, INDEX)
                    If WS1 IsNot Nothing Then
                        Me.N1 = WS1.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                        Me.N2 = WS1.GetEndVertexDX(P3.NODES, P3.NODES_VAR)
                    End If
                    ' The X values are copied into locals after the refresh above, so all four
                    ' nodes use the resolved segment endpoints.
                    Dim nx1 As Double = Me.N1.X
                    Dim nx2 As Double = Me.N2.X
                    Select Case Me.ConnectionTypeGeneral
                        Case CONNECT_General.Independent
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx1, .Y = Me.N1.Y, .Z = Me.ZBASE})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx1, .Y = Me.N1.Y, .Z = Me.ZTOP})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx2, .Y = Me.N2.Y, .Z = Me.ZTOP})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx2, .Y = Me.N2.Y, .Z = Me.ZBASE})
                        Case CONNECT_General.HostedOnSlab
                            Dim ZUSE1 As Double = Me.ZBASE
                            Dim ZUSE2 As Double = Me.ZTOP
                            If Me.ConnectionBot.ConnectionItemType = MOD_ITEM3D_CONNECTOR.CONNECT3D_Item_Types.Slab Then
                                Dim MYSL As Slab3D = Slab3D.ReturnFromTag(P3.Slabs3D, Me.ConnectionBot.ConnectionItemTag)
                                If Not MYSL Is Nothing Then
                                    ZUSE1 = MYSL.GetCenterElevation(P3.Surfaces3D, P3)
                                End If
                            End If
                            If Me.ConnectionTop.ConnectionItemType = MOD_ITEM3D_CONNECTOR.CONNECT3D_Item_Types.Slab Then
                                Dim MYSL As Slab3D = Slab3D.ReturnFromTag(P3.Slabs3D, Me.ConnectionTop.ConnectionItemTag)
                                If Not MYSL Is Nothing Then
                                    ZUSE2 = MYSL.GetCenterElevation(P3.Surfaces3D, P3)
                                End If
                            End If
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx1, .Y = Me.N1.Y, .Z = ZUSE1})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx1, .Y = Me.N1.Y, .Z = ZUSE2})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx2, .Y = Me.N2.Y, .Z = ZUSE2})
                            GetFEMnodes.Add(New MOD_RC_Slab.Node3D With {.X = nx2, .Y = Me.N2.Y, .Z = ZUSE1})
                    End Select
            End Select

        End Function
    End Class

End Module
End Namespace
