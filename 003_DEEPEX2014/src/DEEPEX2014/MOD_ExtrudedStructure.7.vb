' Models one straight building wall taken from a set of mesh triangles and turns it into a strip
' footing for settlement and damage work. The wall is built in steps. SetNodes picks the plan end
' points NN1 and NN2 from the triangles in TLIST, and SetBaseAndTopEL picks the elevations from
' the same triangles. SetLineLoads and SetFooting then build the loads and the Footing from those
' results. WallBaseEL, WallHeight, GetWallSide, RotateCoordinates and GenerateForExtrudedWall all
' read Foot, so they need SetFooting, or an XML read that includes a Foot element, to have run
' first. The other members save and load walls as XML, test which end points two walls share, and
' expose a point list through VertexProvider.
Imports ValriLix
Imports ValriLix.Projections.Shapefile
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Public Class ExtrudedWall
        Public Shared Sub ReadListXML(ByRef w1 As XmlNodeList, ByRef L As List(Of ExtrudedWall))
            ' The caller's list is emptied first, so it ends up holding only the walls found in
            ' w1, in document order; sibling nodes with any other name are skipped.
            L.Clear()
            For Each w2 As XmlNode In w1
                Select Case w2.LocalName
                    Case "ExtrudedWall"
                        Dim ndx As New ExtrudedWall

                        ' Only the child elements are passed, so the ID attribute written by
                        ' WriteToXML is not read back.
                        ndx.ReadXML(w2.ChildNodes)
                        L.Add(ndx)

                End Select
            Next
        End Sub
        Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("ExtrudedWall")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            w.WriteElementString("BaseEL", BaseEL)
            w.WriteElementString("TopEL", TopEL)
            ' NN1 and NN2 are written as nested node elements, and ReadXML reads them back under
            ' the same names.
            MOD_XML.WriteNode3ToXML(w, NN1, "NN1", "NN1")
            MOD_XML.WriteNode3ToXML(w, NN2, "NN2", "NN2")
            w.WriteElementString("LL", LL)
            w.WriteElementString("DL", DL)

            MOD_XML.WriteIntegerListToXML(w, "TLIST", TLIST, "LIST")
            ' A wall whose footing has not been generated is written without a Foot element, and
            ' ReadXML then leaves Foot unset.
            If Foot IsNot Nothing Then
                Foot.WriteToXML(w, "Foot", "Footing")
            End If

            w.WriteEndElement()

        End Sub


        ''' <summary>
        ''' Each field is set from the child element that has its name. An element that is absent
        ''' leaves the field as it was, and element order does not matter. Numeric fields take the
        ''' element text through implicit conversion.
        ''' </summary>
        Sub ReadXML(ByRef w1 As XmlNodeList)

            For Each w2 As XmlNode In w1
                Select Case w2.LocalName
                    Case "Name"
                        Name = w2.InnerText
                    Case "BaseEL"
                        BaseEL = w2.InnerText
                    Case "TopEL"
                        TopEL = w2.InnerText
                    Case "NN1"
                        MOD_XML.ReadNodeFromXML(w2, NN1)
                    Case "NN2"
                        MOD_XML.ReadNodeFromXML(w2, NN2)
                    Case "LL"
                        LL = w2.InnerText
                    Case "DL"
                        DL = w2.InnerText
                    Case "TLIST"
                        MOD_XML.ReadIntegerListFromXML(w2, TLIST)
                    Case "Foot"
                        ' A fresh Footing replaces any existing one before its own children are
                        ' read.
                        Foot = New Footing(False)
                        Foot.ReadXML(w2.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Both values come from the triangles in TLIST, so TLIST must be filled and must index
        ''' into T.
        ''' </summary>
        Sub SetBaseAndTopEL(ByRef v As List(Of NODE), ByRef T As List(Of MeshTriangle))
            BaseEL = GetBaseEL(v, T)
            TopEL = GetTopEL(v, T)
        End Sub
        Sub SetLineLoads(ByRef B As ExtrudedStructure)
            ' The live load is reset to zero, so the line load is dead load only.
            LL = 0
            ' The wall self-weight is unit weight times thickness times height, floored at zero,
            ' with the basement height added on top. For example, with gWall 25, tWall 0.3, height
            ' 10 and BasementH 3, DL is 75 + 22.5 = 97.5.
            DL = Math.Max(B.gWall * B.tWall * (TopEL - BaseEL), 0)
            DL += B.gWall * B.tWall * B.BasementH
        End Sub

        ''' <summary>
        ''' Returns the lowest base elevation over the listed triangles. With an empty TLIST the
        ''' function value is never assigned, so it returns 0.
        ''' </summary>
        Function GetBaseEL(ByRef v As List(Of NODE), ByRef T As List(Of MeshTriangle)) As Double
            If TLIST.Count > 0 Then
                GetBaseEL = T(TLIST(0)).BaseElevation(v)
                If TLIST.Count > 1 Then
                    For i As Integer = 1 To TLIST.Count - 1
                        GetBaseEL = Math.Min(GetBaseEL, T(TLIST(i)).BaseElevation(v))
                    Next
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns the highest top elevation over the listed triangles, or 0 when TLIST is empty.
        ''' </summary>
        Function GetTopEL(ByRef v As List(Of NODE), ByRef T As List(Of MeshTriangle)) As Double
            If TLIST.Count > 0 Then
                GetTopEL = T(TLIST(0)).TopElevation(v)
                If TLIST.Count > 1 Then
                    For i As Integer = 1 To TLIST.Count - 1
                        GetTopEL = Math.Max(GetTopEL, T(TLIST(i)).TopElevation(v))
                    Next
                End If
            End If

        End Function
        ''' <summary>
        ''' Two passes approximate the plan-wise farthest pair of vertices. The first pass keeps Nx1
        ''' fixed and moves Nx2 to the vertex farthest from it. The second pass keeps that Nx2 and
        ''' moves Nx1. A vertex replaces the current one only when it beats the best distance found
        ''' so far.
        ''' </summary>
        Sub SetNodes(ByRef v As List(Of NODE), ByRef T As List(Of MeshTriangle))
            'pair of node indexes that are farthest apart
            If TLIST.Count > 0 Then
                Dim Nx1, Nx2 As Integer
                Dim D, DX As Double
                Nx1 = T(TLIST(0)).N1
                Nx2 = T(TLIST(0)).N2
                ' The starting distance is the first triangle's N1–N2 edge, so a pass changes an
                ' end only for a vertex farther than this.
                D = Node_DistancePlan(v(Nx1), v(Nx2))


                For i As Integer = 0 To TLIST.Count - 1
                    DX = Node_DistancePlan(v(Nx1), v(T(TLIST(i)).N1))
                    If DX > D Then
                        D = DX
                        Nx2 = T(TLIST(i)).N1
                    End If
                    DX = Node_DistancePlan(v(Nx1), v(T(TLIST(i)).N2))
                    If DX > D Then
                        D = DX
                        Nx2 = T(TLIST(i)).N2
                    End If
                    DX = Node_DistancePlan(v(Nx1), v(T(TLIST(i)).N3))
                    If DX > D Then
                        D = DX
                        Nx2 = T(TLIST(i)).N3
                    End If
                Next


                For i As Integer = 0 To TLIST.Count - 1
                    DX = Node_DistancePlan(v(Nx2), v(T(TLIST(i)).N1))
                    If DX > D Then
                        D = DX
                        Nx1 = T(TLIST(i)).N1
                    End If
                    DX = Node_DistancePlan(v(Nx2), v(T(TLIST(i)).N2))
                    If DX > D Then
                        D = DX
                        Nx1 = T(TLIST(i)).N2
                    End If
                    DX = Node_DistancePlan(v(Nx2), v(T(TLIST(i)).N3))
                    If DX > D Then
                        D = DX
                        Nx1 = T(TLIST(i)).N3
                    End If
                Next
                ' Only X and Y are copied; any Z held in NN1 and NN2 is left as it was.
                NN1.X = v(Nx1).X
                NN1.Y = v(Nx1).Y
                NN2.X = v(Nx2).X
                NN2.Y = v(Nx2).Y
            End If
        End Sub
        ''' <summary>
        ''' Builds one strip footing centred under the wall and aligned with it. The footing top
        ''' sits at BuildingBaseEL, and its length is the plan distance between NN1 and NN2.
        ''' </summary>
        Public Sub SetFooting(ByRef MyI As ProjectInformation, ByRef BuildingBaseEL As Double)
            Foot = New Footing(False)
            Dim DefaultWidth As Double = 3           'default width of footing from the buildings
            ' A UnitSystem above 1 halves the default width. That gives Bx 1.5, Dx 0.25 and T 1.0,
            ' against Bx 3, Dx 0.5 and T 2.0 otherwise.
            If MyI.UnitSystem > 1 Then
                DefaultWidth = 1.5
            End If
            Foot.Name = Name
            Foot.Shape = 0 ' rectangular (strip) footing
            Foot.Dx = DefaultWidth / 6.0
            Foot.Dy = Foot.Dx
            Foot.nMin = 5

            Foot.Bx = DefaultWidth
            ' L is measured from the wall top down to the building base.
            Foot.L = TopEL - BuildingBaseEL
            Foot.T = Math.Round(2 * DefaultWidth / 3.0, 1)

            Foot.By = Node_DistancePlan(NN1, NN2)
            Foot.RedimStages(0, False)
            ' The bottom is placed one thickness below the building base, so WallBaseEL later
            ' returns BuildingBaseEL exactly.
            Foot.z(0) = BuildingBaseEL - Foot.T
            Foot.IsActive(0) = True
            Foot.x = 0.5 * (NN1.X + NN2.X)
            Foot.y = 0.5 * (NN1.Y + NN2.Y)
            ' The angle from NN1 to NN2 is converted to degrees, and 90 is subtracted to set
            ' THETA. For a wall along +X, THETA is -90.
            Foot.THETA = 180 * FindAnglefromX(NN1, NN2) / Math.PI - 90

            Dim vol As Double
            vol = Project3D.Concrete(0).g * Foot.Bx * Foot.By * Foot.T


            ' The line load per unit length is multiplied by the footing length to give the total
            ' stage-0 load. For example, DL 97.5 over By 8 gives 780.
            Foot.P(0) = (DL + LL) * Foot.By

        End Sub

        Public Function WallBaseEL() As Double
            WallBaseEL = Foot.z(0) + Foot.T
        End Function
        Public Function WallHeight() As Double
            ' The clear height runs from the footing top to the wall top.
            WallHeight = TopEL - (Foot.z(0) + Foot.T)
        End Function

        ''' <summary>
        ''' returns 0 if the footing lies before the first wall of a DS (or the DS has no right wall), -1 if it lies between the walls, 1 otherwise
        ''' </summary>
        Function ApplicableToWallSimple(ByRef DS As DesignSection) As Integer
            ApplicableToWallSimple = 0
            If DS.UseRightWall Then
                Dim x As Double = Foot.x
                Dim y As Double = Foot.y
                If DS.AngleFromY <> 0 Then
                    ' The footing centre is rotated into the section's frame about the first stage
                    ' wall, so that the comparisons below run along one axis.
                    Rotate_Coordinates(x, y, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -RAD(DS.AngleFromY))
                End If
                If x < DS.Staging(0).MyWall.X Then
                    ApplicableToWallSimple = 0
                ElseIf x > DS.Staging(0).MyWall.X And x < DS.Staging(1).MyWall.X Then
                    ApplicableToWallSimple = -1
                Else
                    ApplicableToWallSimple = 1
                End If
            End If

        End Function
        ''' <summary>
        ''' Returns -1 when the footing centre, rotated into the section frame about the first stage
        ''' wall, lies at or before MyW's X, and returns 1 otherwise.
        ''' </summary>
        Function GetWallSide(ByRef MyW As WallInstance, ByRef DS As DesignSection) As Integer
            GetWallSide = 1
            Dim x As Double = Foot.x
            Dim y As Double = Foot.y
            If DS.AngleFromY <> 0 Then
                Rotate_Coordinates(x, y, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -RAD(DS.AngleFromY))
            End If
            If x <= MyW.X Then
                GetWallSide = -1
            End If
        End Function
        ''' <summary>
        ''' Turns both end points and the footing centre about REFPT, and adds the same angle in
        ''' degrees to THETA so the footing stays aligned with the wall.
        ''' </summary>
        Sub RotateCoordinates(ByRef REFPT As NODE, ByRef ANGrad As Double)
            Rotate_Coordinates(NN1, REFPT.X, REFPT.Y, ANGrad)
            Rotate_Coordinates(NN2, REFPT.X, REFPT.Y, ANGrad)
            Rotate_Coordinates(Foot.x, Foot.y, REFPT.X, REFPT.Y, ANGrad)
            Foot.THETA += DEG(ANGrad)
        End Sub




        Public Function MyEndMatchesWall2AtStart(ByRef w2 As ExtrudedWall) As Boolean
            If NodesMatchPlan(NN2, w2.NN1, False) Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Function MyEndMatchesWall2AtEnd(ByRef w2 As ExtrudedWall) As Boolean
            If NodesMatchPlan(NN2, w2.NN2, False) Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Function MyStartMatchesWall2AtStart(ByRef w2 As ExtrudedWall) As Boolean
            If NodesMatchPlan(NN1, w2.NN1, False) Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Function MyStartMatchesWall1AtEnd(ByRef w2 As ExtrudedWall) As Boolean
            If NodesMatchPlan(NN1, w2.NN2, False) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' The end pairs are tested in a fixed order: end to start, start to start, end to end,
        ''' start to end. The first plan match wins and sets the flags to show which end of each
        ''' wall touches. With no match the flags are left unchanged.
        ''' </summary>
        Public Function MatchesWall2(ByRef w2 As ExtrudedWall, ByRef IsStart1 As Boolean, ByRef IsStart2 As Boolean) As Boolean
            If NodesMatchPlan(NN2, w2.NN1, False) Then
                IsStart1 = False
                IsStart2 = True
                Return True
            Else
                If NodesMatchPlan(NN1, w2.NN1, False) Then
                    IsStart1 = True
                    IsStart2 = True
                    Return True
                Else
                    If NodesMatchPlan(NN2, w2.NN2, False) Then
                        IsStart1 = False
                        IsStart2 = False
                        Return True
                    Else
                        If NodesMatchPlan(NN1, w2.NN2, False) Then
                            IsStart1 = True
                            IsStart2 = False
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns the indexes of every other wall in L that shares an end point in plan with this
        ''' one. The myIndx entry is skipped so the wall does not match itself.
        ''' </summary>
        Public Function ListOfMatchingWalls(ByRef myIndx As Integer, ByRef L As List(Of ExtrudedWall)) As List(Of Integer)
            Dim Lx As New List(Of Integer)
            For i As Integer = 0 To L.Count - 1
                If i <> myIndx Then
                    ' The literals are passed by reference as temporaries, so the end flags are
                    ' thrown away and only the match result is used.
                    If MatchesWall2(L(i), False, False) Then
                        Lx.Add(i)
                    End If
                End If
            Next
            Return Lx
        End Function

    End Class
    Public Class BuildingDamageGeneratorForExtrudedStructures

        ''' <summary>
        ''' Builds settlement results along the wall line from NN1 to NN2, with nST and DL1 passed
        ''' to SetAll. The clear length is the plan distance between the ends, and the clear height
        ''' is WallHeight. Both depend on the wall's footing.
        ''' </summary>
        Public Shared Function GenerateForExtrudedWall( ByRef w As ExtrudedWall, _
                                                        ByRef nST As Integer, _
                                                        ByRef DL1 As Double, _
                                                        ByRef ItemIndx As Integer) As BuildingWallSettlementResults

            Dim MyR As New BuildingWallSettlementResults
            Dim X As Double = Node_DistancePlan(w.NN1, w.NN2)
            Dim H As Double = w.WallHeight
            Dim BaseEL As Double = w.WallBaseEL

            MyR.SetAll(nST, DL1, w.NN1.X, w.NN1.Y, w.NN2.X, w.NN2.Y, BaseEL, H)
            ' Each result point gets its plan position from the wall's end nodes after SetAll has
            ' created the list.
            For i As Integer = 0 To MyR.RES.Count - 1
                MyR.SetXYfromWallFromNodes(MyR.RES(i))
            Next
            MyR.Index = ItemIndx
            MyR.Describe = ItemIndx & ":" & w.Name
            MyR.HwallCLEAR = H
            MyR.LwallCLEAR = X

            MyR.Describe = w.Name
            MyR.LoadBearingType = 1
            MyR.IsLocationType = 1
            MyR.WallType = w.Type
            MyR.MatCritIndex = w.MatCritIndex
            MyR.eCrit = w.eCrit
            Return MyR
        End Function
        Public Sub SetXwallFromNodes()
        End Sub
    End Class

    ''' <summary>
    ''' Adapts a plain list of points to VertexProvider, so that an index is looked up directly in
    ''' PT.
    ''' </summary>
    Public Class NodeProvider
        Implements VertexProvider
        Public PT As List(Of sVector3)
        Public Function GetPointByIndex(index As Integer) As sVector3 Implements VertexProvider.GetPointByIndex
            Return PT(index)
        End Function

        Public Function GetPointIndicesList() As List(Of Integer) Implements VertexProvider.GetPointIndicesList
            Dim L As List(Of Integer)

            Return L
        End Function
    End Class

End Module
End Namespace
