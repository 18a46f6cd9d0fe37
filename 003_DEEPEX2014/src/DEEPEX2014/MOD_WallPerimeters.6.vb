' Turns a wall segment's linked model data into plan nodes at the base of its wall items, builds
' the segment's bracing lines from a design section's supports, and writes segments to XML or
' reads them back. GetWallItemPositionBottom and GetPlanNodeAtWallitem both take reference points
' from P3.DxLinkWrap for this segment's Tag and place them along the line from the segment's start
' vertex to its end vertex. SetBracingLinesFromDS picks the design section and wall index through
' GetDSindex and GetWallindex, clears BracingLines, then builds one line per support through
' SetBracingLineBasic and AddBracingLine. AddBracingLine tags each line from
' P3.CounterNextBracingLine. ReadXMLlist rebuilds each segment through ReadXML, and WriteToXML
' writes its fields in a fixed order.
Imports System.Runtime.InteropServices.ComTypes
Imports DeepEx2014.MOD_StageItemDX.BaseFilter
Imports DeepEx2014.MOD_WallPerimeters.WallPerimeter
Imports System.Windows.Forms
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_WallPerimeters

    Partial Public Class WallSegment

        ''' <summary>
        ''' Makes one node per reference point, at the bottom of the matching wall item, and moves
        ''' it into plan position. When IncludeStartEndPTS is set, the segment's start and end
        ''' vertices, lowered by the base height, are added where no point already covers them.
        ''' </summary>
        Public Function GetWallItemPositionBottom(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal IncludeStartEndPTS As Boolean, Optional ByVal OffsetForPileCenter As Boolean = False) As List(Of NODE)

            Dim V_Start As NODE = GetStartVertexDX(P3.NODES, P3.NODES_VAR, True, P3)
            Dim V_End As NODE = GetEndVertexDX(P3.NODES, P3.NODES_VAR, True)

            Dim StartZwall As Double = V_Start.Z
            ' The reference points are used below as local coordinates. x runs along the segment
            ' and is compared with 0 and with the plan length, and z is vertical. Their y is never
            ' read.
            Dim DXseg As List(Of DeepExLink.Vertex) = P3.DxLinkWrap.GetSegmentReferencePoints(Tag, Nothing, False, StartZwall, False)

            ' Each point's x is shifted by the draw offset of the wall section of the item at the
            ' same list position. Items past the last point are skipped, and a section tag that is
            ' not found (index below 0) leaves the point unchanged.
            If OffsetForPileCenter Then
                If Not DXseg Is Nothing Then
                    Dim DXwallSegment As DeepExLink.WallSegmentDx = Me.GetSegmentDx(P3)
                    Dim MyList As List(Of WallItemDx) = DXwallSegment.GetItemList
                    Dim maxi = DXseg.Count - 1
                    If Not MyList Is Nothing Then
                        For i As Integer = 0 To MyList.Count - 1
                            If i <= maxi Then
                                Dim myTag As String = MyList(i).GetWallSection.getTag
                                Dim myID = MOD_Walls.Wall.ReturnIndexFromTag(P3.WallSections, myTag)
                                If myID >= 0 Then
                                    DXseg(i).x -= P3.WallSections(myID).GetDrawOffset(P3.GeneralInfo).X
                                End If
                            End If
                        Next
                    End If

                End If

            End If

            ' A null result becomes an empty list, so the rest still runs. The output then holds
            ' only the start and end vertices, and only if they are requested.
            If DXseg Is Nothing Then DXseg = New List(Of DeepExLink.Vertex)
            Dim IsStartVertex As Boolean = False
            ' The flags are set after the pile-center shift, so a first point moved away from x =
            ' 0 no longer counts as the start vertex. The end test rounds to 3 decimals: a last x
            ' of 12.3459 and a length of 12.3456 both round to 12.346 and match.
            If DXseg.Count > 0 AndAlso DXseg(0).x = 0 Then IsStartVertex = True
            Dim IsEndVErtex As Boolean = False
            Dim WallLength As Double = Node_DistancePlan(V_Start, V_End)
            If DXseg.Count > 0 AndAlso Math.Round(DXseg(DXseg.Count - 1).x, 3) = Math.Round(WallLength, 3) Then IsEndVErtex = True

            'should be a forward facing section and so < 180 degrees to the horizontal
            Dim MyItemlist As New List(Of NODE)

            Dim alpha As Double = FindAnglefromX(V_Start, V_End)
            ' L1 is the fallback base height when no item height can be used.
            Dim MyH As Double = Me.L1
            Dim MyDx As WallSegmentDx = Me.GetSegmentDx(P3)


            ' The points are raised by the segment transform's z, so each item's bottom is
            ' measured from the segment's placed elevation.
            If Not MyDx Is Nothing Then
                For Each v In DXseg
                    v.z += MyDx.Transform.Position.z
                Next
            End If

            'find a working MyH from baseElement........


            If Not Me.Items Is Nothing Then
                If Not Me.Items.ItemList Is Nothing Then


                    If Me.Items.ItemList.Count > 0 Then

                        MyH = Me.Items.ItemList(0).Dimension.z
                    Else
                        If Not MyDx Is Nothing Then

                            MyH = MyDx.ItemList(0).Dimension.z
                            If MyH < 0 Then MyH = Me.L1

                        End If
                    End If
                End If
            Else
                If Not MyDx Is Nothing Then

                    MyH = MyDx.ItemList(0).Dimension.z
                    If MyH < 0 Then MyH = Me.L1

                End If
            End If


            ' Rounding to 5 decimals matches the rounding of the per-item heights below.
            MyH = Math.Round(MyH, 5)


            ' The start and end vertices drop by the base height. For example, a start Z of 0 with
            ' MyH 10.5 gives -10.5.
            V_Start.Z += (-MyH)
            V_End.Z += (-MyH)
            ' J pairs each point with the linked item at the same index. That item's height
            ' replaces MyH when it exists and is not negative. For example, a point at z 2 with
            ' item height 12 gives a node Z of -10, and a point beyond the item count uses MyH.
            Dim J As Integer = -1
            For Each V In DXseg
                J += 1
                Dim MyHAct As Double = MyH


                If Not MyDx Is Nothing Then
                    If MyDx.ItemList.Count - 1 >= J Then
                        MyHAct = MyDx.ItemList(J).Dimension.z
                        MyHAct = Math.Round(MyHAct, 5)
                        If MyHAct < 0 Then
                            MyHAct = MyH
                        End If
                    End If
                End If

                ' Y is 0 because the nodes are still local to the segment line, before rotation.
                MyItemlist.Add(New NODE(False) With {.X = V.x, .Y = 0, .Z = V.z - MyHAct})
            Next

            ' The nodes are rotated about the origin (Par1, Par2) by the segment's plan angle,
            ' then shifted by the start vertex. With alpha 0 and a start at (100, 50), a local x
            ' of 3 ends at (103, 50).
            If alpha <> 0 Then
                Dim Par1 As Double = 0
                Dim Par2 As Double = 0

                Call Rotate_CoordinatesMult(MyItemlist, Par1, Par2, alpha)
            End If

            For Each v In MyItemlist
                v.X += V_Start.X
                v.Y += V_Start.Y
            Next

            ' The start vertex goes first unless a point sat at x = 0. The end vertex takes the Z
            ' of the last node before it is appended, so the bottom line ends level with the last
            ' item.
            If IncludeStartEndPTS Then
                If IsStartVertex = False Then
                    MyItemlist.Insert(0, V_Start)
                End If

                If IsEndVErtex = False Then
                    If MyItemlist.Count > 0 Then
                        V_End.Z = MyItemlist(MyItemlist.Count - 1).Z
                    End If

                    MyItemlist.Add(V_End)
                End If
            End If

            ' If the first and last nodes share X exactly, every node gets that X. The same holds
            ' for Y. This removes rotation rounding noise on segments parallel to an axis.
            If MyItemlist.Count > 1 Then
                If MyItemlist(0).X = MyItemlist(MyItemlist.Count - 1).X Then
                    For J = 1 To MyItemlist.Count - 1
                        MyItemlist(J).X = MyItemlist(0).X
                    Next
                End If

                If MyItemlist(0).Y = MyItemlist(MyItemlist.Count - 1).Y Then
                    For J = 1 To MyItemlist.Count - 1
                        MyItemlist(J).Y = MyItemlist(0).Y
                    Next
                End If
            End If

            Return MyItemlist
        End Function

        ''' <summary>
        ''' Places a point at the item's x position plus half the wall section width (0 if the
        ''' section tag is not found), measured along the line from the start vertex to the end
        ''' vertex. Its Z is the start elevation plus the z of the reference point at the item's
        ''' index. If no item tag matches, Z stays at the start elevation.
        ''' </summary>
        Public Function GetPlanNodeAtWallitem(ByRef wl As WallItemDx, ByRef wx As WallSegmentDx, ByRef P3 As MOD_3D_Project.Project3D_Deep) As NODE
            'this is completely dx based
            Dim w As MOD_Walls.Wall = MOD_Walls.Wall.ReturnFromTag(P3.WallSections, wl.SectionTag)
            Dim HDX As Double = 0
            If Not w Is Nothing Then
                HDX = w.W / 2
            End If
            Dim XDx As Double = wl.Transform.Position.x + HDX

            Dim N1 As NODE = GetStartVertexDX(P3.NODES, P3.NODES_VAR)
            Dim N2 As NODE = GetEndVertexDX(P3.NODES, P3.NODES_VAR)
            Dim outP As New NODE(False)

            Find_NodeBetweenNodes(N1, N2, XDx, outP, False)
            Dim StartZwall As Double = N1.Z

            Dim DXseg As List(Of DeepExLink.Vertex) = P3.DxLinkWrap.GetSegmentReferencePoints(Tag, Nothing, False, StartZwall, False)
            ' If no points come back, the project is re-initialized and queried once more.
            If DXseg Is Nothing Then
                P3.InitializeFromProject()
                DXseg = P3.DxLinkWrap.GetSegmentReferencePoints(Tag, Nothing, False, StartZwall, False)
            End If

            outP.Z = StartZwall
            ' The index found in wx.ItemList is used directly into DXseg, so both lists must
            ' follow the same item order.
            For i As Integer = 0 To wx.ItemList.Count - 1
                If wx.ItemList(i).Tag = wl.Tag Then
                    outP.Z = StartZwall + DXseg(i).z
                    Exit For
                End If
            Next

            Return outP
        End Function

        ''' <summary>
        ''' A segment with UseCustomDS uses its own design section index instead of the perimeter's.
        ''' GetWallindex follows the same rule, so both indices come from the same source.
        ''' </summary>
        Public Function GetDSindex(ByRef WP As MOD_WallPerimeters.WallPerimeter) As Integer
            If Me.UseCustomDS Then
                Return Me.DSindex
            End If

            Return WP.DS_Index
        End Function

        Public Function GetWallindex(ByRef WP As MOD_WallPerimeters.WallPerimeter) As Integer
            If Me.UseCustomDS Then
                Return Me.WallIndex
            End If
            Return WP.W_Index
        End Function


        ''' <summary>
        ''' Existing lines and their tags are discarded before rebuilding. DSi must be a valid index
        ''' into DS.
        ''' </summary>
        Public Sub SetBracingLinesFromDS(ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim DSi As Integer = GetDSindex(WP)
            Dim WallIndex As Integer = GetWallindex(WP)

            BracingLines.Clear()

            Call SetBracingLinesFromDS(WP, DS(DSi), NN, NV, WallIndex, P3)

        End Sub

        ''' <summary>
        ''' Adjusts the support elevations of the anchors and struts on each bracing line. With no
        ''' lines it does nothing.
        ''' </summary>
        Sub SetAnchorCoordinatesFromBracingLines(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            If Me.BracingLines.Count = 0 Then Exit Sub

            For I = 0 To Me.BracingLines.Count - 1
                MOD_3D_Project.Project3D_Utilities.BracingLineUtilities.BraceLineAdjustSupportElevationOnLine(Me.BracingLines(I), P3.Anchors3D, P3.Struts3D)
            Next

        End Sub

        ''' <summary>
        ''' Lines are named in list order, numbered from 1, with the elevation rounded to 3
        ''' decimals. A second support at 5.12345 gives "LEVEL 2: Elev. 5.123".
        ''' </summary>
        Public Sub SetBracingLinesFromDS(ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef DS As DesignSection, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef Windex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim MyLIst As New List(Of Integer)
            MyLIst = DS.ListOfSupportsAtWallWithoutStages(Windex, True)


            If MyLIst.Count > 0 Then

                For I = 0 To MyLIst.Count - 1
                    Dim BBL As New MOD_BracingLine3D.BracingLine3D
                    ' One line per support at this wall, placed at the support's elevation.
                    ' The support index links a wale loading pattern to this segment's design section.
                    BBL = SetBracingLineBasic(DS.Supports(MyLIst(I)).Z, NN, NV, MyLIst(I), GetDSindex(WP))
                    BBL.Name = "LEVEL " & (I + 1) & ": Elev. " & Math.Round(DS.Supports(MyLIst(I)).Z, 3)
                    AddBracingLine(P3, BBL)
                Next

            End If

        End Sub

        ''' <summary>
        ''' A new tag is drawn from the project counter unless DoNotSetTag is set. The line is
        ''' always appended.
        ''' </summary>
        Sub AddBracingLine(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef val As MOD_BracingLine3D.BracingLine3D, Optional ByVal DoNotSetTag As Boolean = False)
            If Not DoNotSetTag Then val.SetTag(P3.CounterNextBracingLine, False)
            BracingLines.Add(val)
        End Sub
        ''' <summary>
        ''' A manual line at a given elevation. Passing -1 as the support index means no wale
        ''' loading pattern is set.
        ''' </summary>
        Sub AddBracingLine(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal ElevZ As Double, ByVal MyName As String, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
            Dim val As New MOD_BracingLine3D.BracingLine3D
            val = SetBracingLineBasic(ElevZ, NN, NV, -1, -1)
            val.Name = MyName
            AddBracingLine(P3, val)

        End Sub

        ''' <summary>
        ''' The line spans the segment's start and end vertices at elevation Elev.
        ''' </summary>
        Public Function SetBracingLineBasic(ByRef Elev As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef SPindex As Integer, ByVal DSi As Integer) As MOD_BracingLine3D.BracingLine3D

            Dim BL As New MOD_BracingLine3D.BracingLine3D

            Dim PT1 As NODE = GetStartVertexDX(NN, NV)
            Dim PT2 As NODE = GetEndVertexDX(NN, NV)

            BL.SetFromTwoNodes(PT1, PT2, Elev)

            ' Only a non-negative support index sets a wale loading pattern, on design section DSi.
            If SPindex >= 0 Then
                BL.SetWaleLoadingPatternFromOne(DSi, SPindex, PT1, PT2, True)
            End If

            Return BL
        End Function

        ''' <summary>
        ''' Each line's draw points are recomputed from the segment's current start and end
        ''' vertices, for use after the vertices move.
        ''' </summary>
        Sub ResetBracingLineCoordinates(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            If BracingLines.Count = 0 Then Exit Sub
            Dim PTS As NODE = GetStartVertexDX(P3.NODES, P3.NODES_VAR)
            Dim PTe As NODE = GetEndVertexDX(P3.NODES, P3.NODES_VAR)

            For i As Integer = 0 To BracingLines.Count - 1
                BracingLines(i).SetPTdrawCoordinatesFromPoints(PTS, PTe)
            Next

        End Sub

        Sub ResetBracingLineTags(ByRef p3 As MOD_3D_Project.Project3D_Deep)

            If BracingLines.Count = 0 Then Exit Sub

            For i As Integer = 0 To BracingLines.Count - 1
                BracingLines(i).SetTag(p3.CounterNextBracingLine, False)
            Next

        End Sub

        ''' <summary>
        ''' Old tags are appended to OrigList in BracingLines order before retagging. OrigList(k)
        ''' pairs with BracingLines(k) only if OrigList started empty.
        ''' </summary>
        Sub ResetBracingLineTags(ByRef OrigList As List(Of String), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            If BracingLines.Count = 0 Then Exit Sub

            For i As Integer = 0 To BracingLines.Count - 1
                OrigList.Add(BracingLines(i).Tag)
                BracingLines(i).SetTag(P3.CounterNextBracingLine, False)
            Next

        End Sub

        ''' <summary>
        ''' Returns the first line whose tag equals tagToMatch exactly, or Nothing.
        ''' </summary>
        Function ReturnMathingBracingLine(ByRef tagToMatch As String) As MOD_BracingLine3D.BracingLine3D


            If BracingLines Is Nothing Then Return Nothing

            For Each BL In BracingLines

                If BL.Tag = tagToMatch Then
                    Return BL
                End If
            Next

            Return Nothing

        End Function

        ''' <summary>
        ''' True when any perimeter point has the same node index and variable flag as either end of
        ''' this segment. One matching end is enough.
        ''' </summary>
        Function SegmentMatchesPerimeterNodes(ByRef PER As MOD_Perimeters3D.Perimeter3D) As Boolean

            For ii = 0 To PER.PTS.Count - 1
                If PER.IsVAR(ii) = Me.IsVar1 And PER.N1(ii) = Me.N1 Then
                    Return True
                End If

                If PER.IsVAR(ii) = Me.IsVar2 And PER.N1(ii) = Me.N2 Then
                    Return True
                End If

            Next

            Return False

        End Function

        ''' <summary>
        ''' Works on a clone, so the item's own transform is left untouched. When the section's
        ''' reference point cannot be read, the exception is swallowed and half the item's x and y
        ''' dimensions are used instead.
        ''' </summary>
        Public Function GetWallItemDXRelativePosition(ByRef wItm As WallItemDx, AdjustForWallSize As Boolean) As Vertex
            'This is used in 3D views to make a BIM model easier to use and preserve tags
            Dim vItemPos As DeepExLink.Vertex = wItm.Transform.Position
            Dim vWall As DeepExLink.Vertex = Nothing
            Try
                vWall = wItm.GetWallSection.GetReferencePoint
            Catch ex As Exception

            End Try

            Dim vRes As DeepExLink.Vertex = vItemPos.Clone

            If AdjustForWallSize Then
                If Not vWall Is Nothing Then
                    vRes.x += vWall.x
                    vRes.y += vWall.y
                Else
                    vRes.x += wItm.Dimension.x / 2
                    vRes.y += wItm.Dimension.y / 2
                End If
            End If

            Return vRes

        End Function 'GetWallItemDXRelativePosition

        ''' <summary>
        ''' Each segment is written as a "WallSegment" element whose ID is its zero-based position.
        ''' A Nothing list gives an empty container.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef v As List(Of WallSegment), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim i As Integer

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            If Not v Is Nothing Then
                i = -1

                For Each vx In v
                    i += 1
                    vx.WriteToXML(wn, "WallSegment", i, P3)
                Next
            End If

            wn.WriteEndElement()

        End Sub 'WriteXMLlist

        ''' <summary>
        ''' v is cleared first. Only "WallSegment" children are read; other elements are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef v As List(Of WallSegment), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim xnode As Xml.XmlNode

            v.Clear()

            For Each xnode In wn
                Select Case xnode.LocalName
                    Case "WallSegment"
                        Dim z As New WallSegment(" ")
                        z.ReadXML(xnode.ChildNodes, P3)
                        v.Add(z)


                End Select

            Next xnode

        End Sub 'ReadXMLlist

        ''' <summary>
        ''' The linked items, StageManager, SEGS, area loads and cuts are written only when present,
        ''' so a reader must accept their absence.
        ''' </summary>
        Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef P3 As MOD_3D_Project.Project3D_Deep)


            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Tag", Tag)

            StartPT.WriteToXML(wn, "StartPT", "StartPT")
            EndPT.WriteToXML(wn, "EndPT", "EndPT")
            wn.WriteElementString("L1", L1)
            wn.WriteElementString("L2", L2)
            wn.WriteElementString("ToeType", ToeType)
            wn.WriteElementString("UseCustomDS", UseCustomDS)
            wn.WriteElementString("DSindex", DSindex)
            wn.WriteElementString("WallIndex", WallIndex)
            wn.WriteElementString("UseIndividualElements", UseIndividualElements)

            Dim MyDX As DeepExLink.WallSegmentDx = Me.GetSegmentDx(P3)
            If Not MyDX Is Nothing Then
                WriteWallSegmentDXtoXML(wn, MyDX, "Items", "WallSegmentDX")
            End If

            MOD_BracingLine3D.BracingLine3D.WriteXMLlist(wn, "BracingLines", "list", BracingLines)

            wn.WriteElementString("ArchMode", ArchMode)
            wn.WriteElementString("ConsiderArchOnStart", ConsiderArchOnStart)
            wn.WriteElementString("ConsiderArchOnEnd", ConsiderArchOnEnd)
            wn.WriteElementString("ArchPercentAtCorner", ArchPercentAtCorner)
            wn.WriteElementString("ArchPercentAtCenter", ArchPercentAtCenter)
            wn.WriteElementString("ArchUser_aByH", ArchUser_aByH)
            wn.WriteElementString("LinkedDSpassWorstLoad", LinkedDSpassWorstLoad)
            wn.WriteElementString("DoNotLinkToDesignSection", DoNotLinkToDesignSection)

            wn.WriteElementString("WallSectionTag", WallSectionTag)
            wn.WriteElementString("WallSectionIndex", WallSectionIndex)
            wn.WriteElementString("AllignWithNodes", AllignWithNodes)

            If Not (StageManager Is Nothing) Then
                StageManager.WriteToXML(wn, "StageManager", "StageManager")

            End If

            wn.WriteElementString("UseCustomElevationStart", UseCustomElevationStart)
            wn.WriteElementString("StartElevation", StartElevation)
            wn.WriteElementString("EndElevation", EndElevation)

            '3D
            wn.WriteElementString("OverrideInterface", OverrideInterface)
            wn.WriteElementString("UserInterface", UserInterface)
            wn.WriteElementString("ConnectionStartFixityType", ConnectionStartFixityType)
            wn.WriteElementString("ConnectionEndFixityType", ConnectionEndFixityType)

            If Not SEGS Is Nothing Then
                WallElement3D.WriteToXMLlist(wn, SEGS, "SEGS")
            End If

            If Not Me.MyAreaLoads Is Nothing Then
                MOD_WallLoad3D.WallAreaLoad3D.WriteXMLlist(wn, "MyAreaLoads", MyAreaLoads)
            End If

            If Not Cuts Is Nothing Then
                MOD_Tunnels.SectionForExtraction.WriteXMLlist(wn, Cuts, "Cuts")
            End If

            wn.WriteElementString("FEM_MODEL_APPROACH", FEM_MODEL_APPROACH)
            FEMConnectStart.WriteToXML(wn, "Start", "FEMconnectStart")
            FEMConnectEND.WriteToXML(wn, "End", "FEMconnectEnd")
            wn.WriteElementString("IgnoreLagging", IgnoreLagging)

            wn.WriteEndElement()
        End Sub 'WriteToXML

    End Class  'Class WallSegment


End Module
End Namespace
