' Computes, stores and draws ground-surface settlement in plan around excavation walls, with one
' result set per construction stage. GlobalSettlements.SetFrom3Dmodel builds a
' StageGlobalSettlement for each stage, either in sequence or on worker threads. Each stage turns
' every wall-perimeter segment into a SettlementSegment, which holds a profile of settlement
' against distance from the wall. It then lays point grids beside the segments, sums every
' segment's contribution at each point, triangulates the settled points and cuts the triangles
' into colored bands for drawing. The module-level GlobalSettlements3D instance and InitTunnelPTS
' are shared by the worker threads and the drawing code. The classes can write and read themselves
' as nested XML elements, or be saved and loaded as whole serialized objects.
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_NodeClass
Imports ValriLix.Dtm
Imports ValriLix.Entities

Namespace DEEPEX2014
Public Module MOD_SettlementSegment

    ''' <summary>
    ''' Stage index read by CalculateStageSettlementSimple, which runs the stage at this index on
    ''' the calling thread.
    ''' </summary>
    Public LsTempIndex As Integer
    ''' <summary>
    ''' Filled by the synchronous stage-0 pass of a threaded SetFrom3Dmodel run, where it is passed
    ''' ByRef into SetFromWallPerimeters. Every worker stage then reads it as its template of tunnel
    ''' points.
    ''' </summary>
    Public InitTunnelPTS As List(Of SettlementPoint)
    ''' <summary>
    ''' Process-wide result set: the worker threads write into its StageSettl list, and the DV and
    ''' arrow drawing code reads its VisiblePTS index list.
    ''' </summary>
    Public GlobalSettlements3D As New GlobalSettlements

    ''' <summary>
    ''' One plan point of the settlement grid: position and ground elevation, vertical settlement
    ''' DV, and horizontal components DX/DY with their derived magnitude DXY and angle DIRECTION.
    ''' </summary>
    Public Class SettlementPoint
        Public Property x As Double
        Public Property y As Double
        ''' <summary>
        ''' Ground elevation, filled from the first topographic surface by
        ''' SetSettlementPointElevationsFromTopoList.
        ''' </summary>
        Public Property z As Double
        ''' <summary>
        ''' Vertical settlement. getFinalZ subtracts it, so a positive DV lowers the surface;
        ''' example: z 100.00 and DV 0.03 give 99.97.
        ''' </summary>
        Public Property DV As Double
        ''' <summary>
        ''' Horizontal movement components, which SetDXYandDirection turns into DXY and DIRECTION.
        ''' They are not written to XML, so a reloaded point has zero DX and DY but keeps its stored
        ''' DXY and DIRECTION.
        ''' </summary>
        Public Property DX As Double
        Public Property DY As Double
        ''' <summary>
        ''' ELW is the value that GenerateRatioPointsFromStartLinearPlanDrawDown samples. ELW0 and
        ''' ELW are both carried by CloneSimple and persisted.
        ''' </summary>
        Public Property ELW0 As Double
        Public Property ELW As Double
        Public Property BottomModel As Double
        Public Property DXY As Double
        Public Property DIRECTION As Double

        ''' <summary>
        ''' Copies only the position and elevation fields; DV, DX, DY, DXY and DIRECTION start at
        ''' zero. A cloned point therefore carries no settlement from the stage it came from and is
        ''' recalculated by the stage that receives it.
        ''' </summary>
        Public Function CloneSimple() As SettlementPoint
            CloneSimple = New SettlementPoint
            With CloneSimple
                .x = Me.x
                .y = Me.y
                .z = Me.z
                .BottomModel = Me.BottomModel
                .ELW = Me.ELW
                .ELW0 = Me.ELW0
            End With

        End Function

        Public Function getFinalZ() As Double
            Return z - DV
        End Function

        ''' <summary>
        ''' Writes a wrapper element with ID List and one child per point, whose ID is its
        ''' zero-based position. ReadXMLlist finds the children by the element name SettlementPoint,
        ''' which is the default GENNAME of WriteToXML used here.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter,
                                  ByRef L As List(Of SettlementPoint),
                                  Optional ByRef GENNAME As String = "SettlementPointList")

            'begin main
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")

            ' Running counter that becomes each child's ID: 0, 1, 2 and so on.
            Dim j As Integer = -1
            For Each o In L
                j = j + 1
                o.WriteToXML(w, j) 'writes principal
            Next

            'end main
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Replaces L with a new list, so any points it held are dropped; children with other names
        ''' are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of SettlementPoint))

            L = New List(Of SettlementPoint)
            For Each xmlE As Xml.XmlNode In wn

                Select Case xmlE.LocalName

                    Case "SettlementPoint"
                        Dim o As New SettlementPoint
                        Call o.ReadXML(xmlE.ChildNodes)
                        L.Add(o)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Values are formatted with CStr and read back with CDbl, and both follow the current
        ''' culture. A file therefore reads back as written only under the same decimal separator.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter,
                                  ByRef ID As String,
                                  Optional ByRef GENNAME As String = "SettlementPoint")

            'begin main
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("x", CStr(x))
            w.WriteElementString("y", CStr(y))
            w.WriteElementString("z", CStr(z))
            w.WriteElementString("DV", CStr(DV))
            w.WriteElementString("ELW0", CStr(ELW0))
            w.WriteElementString("ELW", CStr(ELW))
            w.WriteElementString("BottomModel", CStr(BottomModel))
            w.WriteElementString("DXY", CStr(DXY))
            w.WriteElementString("DIRECTION", CStr(DIRECTION))

            'end main
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Fills only the properties whose child elements are present; missing elements leave the
        ''' current values. An element that CDbl cannot parse raises an exception.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)

            For Each xmlE As Xml.XmlNode In wn

                Select Case xmlE.LocalName

                    Case "x"
                        Me.x = CDbl(xmlE.InnerText)

                    Case "y"
                        Me.y = CDbl(xmlE.InnerText)

                    Case "z"
                        Me.z = CDbl(xmlE.InnerText)

                    Case "DV"
                        Me.DV = CDbl(xmlE.InnerText)

                    Case "ELW0"
                        Me.ELW0 = CDbl(xmlE.InnerText)

                    Case "ELW"
                        Me.ELW = CDbl(xmlE.InnerText)

                    Case "BottomModel"
                        Me.BottomModel = CDbl(xmlE.InnerText)

                    Case "DXY"
                        Me.DXY = CDbl(xmlE.InnerText)

                    Case "DIRECTION"
                        Me.DIRECTION = CDbl(xmlE.InnerText)

                End Select
            Next

        End Sub


        ''' <summary>
        ''' Maps model to screen coordinates: screen x grows rightward from Xmin, and screen y is
        ''' flipped so it grows downward from Ymax. Example: Xmin 100, ScaleX 2, MyXo 10 and x 105
        ''' give column 20; Ymax 50, ScaleY 2, MyYo 10 and y 45 give row 20.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer)

            Dim xMIDDLE As Integer = Math.Round(MyXo + (x - MyG.Xmin) * MyG.ScaleX)
            Dim ymiddle As Integer = Math.Round(MyYo + (MyG.Ymax - y) * MyG.ScaleY)
            DrawSimpleMark(g, xMIDDLE, ymiddle, 2, True, 4)

        End Sub

        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyColor As Color)

            ' Alpha comes from the shared ShowTransparentLevel and only the RGB from MyColor. The
            ' pen and brush are disposed once the mark is drawn.
            Dim MyPEN = New Pen(Color.FromArgb(CInt(ShowTransparentLevel), MyColor.R, MyColor.G, MyColor.B))
            Dim MyBrush = New SolidBrush(MyPEN.Color)

            Dim xMIDDLE As Integer = Math.Round(MyXo + (x - MyG.Xmin) * MyG.ScaleX)
            Dim ymiddle As Integer = Math.Round(MyYo + (MyG.Ymax - y) * MyG.ScaleY)
            DrawSimpleMark(g, xMIDDLE, ymiddle, 3, True, 4, MyPEN, MyBrush, Nothing)
            MyBrush.Dispose()
            MyPEN.Dispose()

        End Sub

        Public Sub DrawPlanLims(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer)

            ' Draws only when the point lies inside the view window, bounds included.
            If MyG.Xmin <= x And x <= MyG.Xmax And y <= MyG.Ymax And y >= MyG.Ymin Then

                Dim xMIDDLE As Integer = Math.Round(MyXo + (x - MyG.Xmin) * MyG.ScaleX)
                Dim ymiddle As Integer = Math.Round(MyYo + (MyG.Ymax - y) * MyG.ScaleY)
                DrawSimpleMark(g, xMIDDLE, ymiddle, 2, True, 4)

            End If


        End Sub

        ''' <summary>
        ''' Same window test as DrawPlanLims, combined with the colored mark of the second DrawPlan.
        ''' </summary>
        Public Sub DrawPlanLimits(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyColor As Color)

            If MyG.Xmin <= x And x <= MyG.Xmax And y <= MyG.Ymax And y >= MyG.Ymin Then

                Dim MyPEN = New Pen(Color.FromArgb(CInt(ShowTransparentLevel), MyColor.R, MyColor.G, MyColor.B))
                Dim MyBrush = New SolidBrush(MyPEN.Color)

                Dim xMIDDLE As Integer = Math.Round(MyXo + (x - MyG.Xmin) * MyG.ScaleX)
                Dim ymiddle As Integer = Math.Round(MyYo + (MyG.Ymax - y) * MyG.ScaleY)
                DrawSimpleMark(g, xMIDDLE, ymiddle, 3, True, 4, MyPEN, MyBrush, Nothing)
                MyBrush.Dispose()
                MyPEN.Dispose()

            End If

        End Sub

        ''' <summary>
        ''' Both results are seeded with 0 and Me is not used, so MaxDV is never below 0 and MinDV
        ''' never above 0. Example: DVs 0.01 and 0.04 give MaxDV 0.04 and MinDV 0; an empty list
        ''' gives 0 and 0.
        ''' </summary>
        Public Sub MaxMinDV(ByRef L As List(Of SettlementPoint), ByRef MaxDV As Double, ByRef MinDV As Double)

            MaxDV = 0
            MinDV = 0
            For j = 0 To L.Count - 1
                MaxDV = Math.Max(L(j).DV, MaxDV)
                MinDV = Math.Min(L(j).DV, MinDV)
            Next

        End Sub

        ''' <summary>
        ''' The function's own return variable holds the running maximum, starting at 0, so an empty
        ''' list or all-zero DXY returns 0.
        ''' </summary>
        Public Shared Function MaxDXY(ByRef L As List(Of SettlementPoint)) As Double

            For j = 0 To L.Count - 1
                MaxDXY = Math.Max(L(j).DXY, MaxDXY)
            Next

        End Function

        Public Shared Sub SetDXYandDirection(ByRef L As List(Of SettlementPoint))

            For Each SP In L
                SP.SetDXYandDirection()

            Next
        End Sub

        ''' <summary>
        ''' Example: DX 0.03 and DY 0.04 give DXY 0.05. Zero movement leaves DIRECTION at 0 instead
        ''' of asking FindAnglefromX for the angle of a null vector.
        ''' </summary>
        Public Sub SetDXYandDirection()

            DXY = Math.Sqrt(DX ^ 2 + DY ^ 2)
            DIRECTION = 0
            If DXY = 0 Then Exit Sub

            DIRECTION = FindAnglefromX(DX, DY, 0.0, 0.0)

        End Sub

        ''' <summary>
        ''' Samples the segment N1-N2 every DL of plan distance, always including both ends, with x,
        ''' y and z interpolated linearly. Example: plan distance 10 and DL 3 give points at 0, 3,
        ''' 6, 9 and 10. DL must be positive, otherwise L never reaches dist. For coincident nodes,
        ''' the start and end points are both added.
        ''' </summary>
        Public Shared Function GenerateSettlementPointsAlongLinePlan(ByRef N1 As NODE, ByRef N2 As NODE, ByRef DL As Double) As List(Of SettlementPoint)

            Dim dist As Double
            dist = Node_DistancePlan(N1, N2)

            GenerateSettlementPointsAlongLinePlan = New List(Of SettlementPoint)
            Dim x As Double
            Dim y As Double
            Dim z As Double
            Dim L As Double

            GenerateSettlementPointsAlongLinePlan.Add(New SettlementPoint With {.x = N1.X, .y = N1.Y, .z = N1.Z})

            L = DL
            ' The strict comparison stops before the end, so the end node is added only once, by
            ' the line after the loop.
            While L < dist
                x = N1.X + L / dist * (N2.X - N1.X)
                y = N1.Y + L / dist * (N2.Y - N1.Y)
                z = N1.Z + L / dist * (N2.Z - N1.Z)
                GenerateSettlementPointsAlongLinePlan.Add(New SettlementPoint With {.x = x, .y = y, .z = z})
                L = L + DL
            End While
            GenerateSettlementPointsAlongLinePlan.Add(New SettlementPoint With {.x = N2.X, .y = N2.Y, .z = N2.Z})

        End Function

        ''' <summary>
        ''' Builds a profile along the list: xRAT is each point's straight plan distance from the
        ''' first point divided by the first-to-last distance, ySettl is its DV and DX is its DX.
        ''' Example: points 0, 4 and 10 along a straight line give ratios 0, 0.4 and 1. With a null
        ''' or empty list, or coincident end points, the arrays are left as they were.
        ''' </summary>
        Public Shared Sub GenerateRatioPointsFromStartLinearPlan(ByRef L As List(Of SettlementPoint), ByRef xRAT As Double(), ByRef ySettl As Double(), ByRef DX As Double())

            If L Is Nothing Then Exit Sub
            If L.Count < 1 Then Exit Sub
            Dim lmax As Integer = L.Count - 1
            Dim D As Double = Math.Sqrt((L(lmax).x - L(0).x) ^ 2 + (L(lmax).y - L(0).y) ^ 2)
            If D = 0 Then Exit Sub

            ReDim xRAT(lmax)
            ReDim ySettl(lmax)
            ReDim DX(lmax)

            For j = 0 To lmax
                xRAT(j) = Math.Sqrt((L(j).x - L(0).x) ^ 2 + (L(j).y - L(0).y) ^ 2) / D
                ySettl(j) = L(j).DV
                DX(j) = L(j).DX

            Next

        End Sub

        ''' <summary>
        ''' Same ratio profile as GenerateRatioPointsFromStartLinearPlan, but with ELW as the
        ''' sampled value and no DX array.
        ''' </summary>
        Public Shared Sub GenerateRatioPointsFromStartLinearPlanDrawDown(ByRef L As List(Of SettlementPoint), ByRef xRAT As Double(), ByRef ySettl As Double())

            If L Is Nothing Then Exit Sub
            If L.Count < 1 Then Exit Sub
            Dim lmax As Integer = L.Count - 1
            Dim D As Double = Math.Sqrt((L(lmax).x - L(0).x) ^ 2 + (L(lmax).y - L(0).y) ^ 2)
            If D = 0 Then Exit Sub

            ReDim xRAT(lmax)
            ReDim ySettl(lmax)

            For j = 0 To lmax
                xRAT(j) = Math.Sqrt((L(j).x - L(0).x) ^ 2 + (L(j).y - L(0).y) ^ 2) / D
                ySettl(j) = L(j).ELW

            Next

        End Sub

        ''' <summary>
        ''' Drops from PT every point lying within ZoneWidth in plan of any point of L; L itself is
        ''' not changed.
        ''' </summary>
        Public Shared Sub RemoveDuplicateNodesInNewListPT(ByRef L As List(Of SettlementPoint), ByRef PT As List(Of SettlementPoint), ByRef ZoneWidth As Double)

            If PT Is Nothing Then Exit Sub
            If PT.Count = 0 Then Exit Sub
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub

            ' Iterating backwards keeps the indices still to be visited valid after each RemoveAt.
            For j = PT.Count - 1 To 0 Step -1
                If PT(j).FindPointInPlanZone(L, ZoneWidth) = True Then PT.RemoveAt(j)

            Next j

        End Sub

        ''' <summary>
        ''' Returns True as soon as one point of L lies within ZoneWidth in plan, the bound
        ''' included; otherwise the function ends with its default False.
        ''' </summary>
        Public Function FindPointInPlanZone(ByRef L As List(Of SettlementPoint), ByRef ZoneWidth As Double) As Boolean

            If L Is Nothing Then Return False
            If L.Count = 0 Then Return False

            For j = 0 To L.Count - 1
                If Math.Sqrt((x - L(j).x) ^ 2 + (y - L(j).y) ^ 2) <= ZoneWidth Then Return True
            Next

        End Function


        ''' <summary>
        ''' Indices of every point in L whose x and y equal p's exactly. Returns Nothing, not an
        ''' empty list, when L is null or empty; Me is not used.
        ''' </summary>
        Public Function FindPointIndexListPlan(ByRef p As SettlementPoint, ByRef L As List(Of SettlementPoint)) As List(Of Integer)

            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing

            FindPointIndexListPlan = New List(Of Integer)
            For j = 0 To L.Count - 1
                If p.x = L(j).x And p.y = L(j).y Then FindPointIndexListPlan.Add(j)
            Next
        End Function

        ''' <summary>
        ''' As above, but compares coordinates rounded to iR decimals. Example: iR 2 matches x
        ''' 10.004 with 10.001, since both round to 10.00, but not with 10.006.
        ''' </summary>
        Public Function FindPointIndexListPlan(ByRef p As SettlementPoint, ByRef L As List(Of SettlementPoint), ByVal iR As Integer) As List(Of Integer)

            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing

            FindPointIndexListPlan = New List(Of Integer)
            For j = 0 To L.Count - 1
                If Math.Round(p.x, iR) = Math.Round(L(j).x, iR) And Math.Round(p.y, iR) = Math.Round(L(j).y, iR) Then FindPointIndexListPlan.Add(j)
            Next
        End Function


        ''' <summary>
        ''' Indices of every point in L within zoneWidth of p in plan, or Nothing for a null or
        ''' empty L.
        ''' </summary>
        Public Function FindPointIndexListPlanWithinZone(ByRef p As SettlementPoint, ByRef L As List(Of SettlementPoint), ByRef zoneWidth As Double) As List(Of Integer)

            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing

            FindPointIndexListPlanWithinZone = New List(Of Integer)
            For j = 0 To L.Count - 1
                If Math.Sqrt((p.x - L(j).x) ^ 2 + (p.y - L(j).y) ^ 2) <= zoneWidth Then FindPointIndexListPlanWithinZone.Add(j)
            Next
        End Function

    End Class

    ''' <summary>
    ''' Display settings shared by all stages and stored once per file.
    ''' </summary>
    Public Class GlobalSettlementMaxMin

        ''' <summary>
        ''' Denominator of both the arrow color ratio and the arrow length in
        ''' DrawSettlementPointsDXY_Arrow. SetFrom3Dmodel resets it to 1 and then raises it to the
        ''' largest stage MaxDH, so after that run it is at least 1.
        ''' </summary>
        Public Shared MaxDHshow As Double
        Public Shared ShowDXYarrows As Boolean

        Public Shared Sub WriteToXML(ByRef w As System.Xml.XmlWriter)

            'begin main
            w.WriteStartElement("GlobalSettlementMaxMin")
            w.WriteAttributeString("ID", "Shared")

            w.WriteElementString("MaxDHshow", CStr(MaxDHshow))
            w.WriteElementString("ShowDXYarrows", CStr(ShowDXYarrows))

            'end main
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Reads only the two known child elements; others are skipped.
        ''' </summary>
        Public Shared Sub ReadFromXML(ByRef wl As System.Xml.XmlNodeList)

            For Each wn As Xml.XmlNode In wl

                Select Case wn.LocalName

                    Case "MaxDHshow"
                        MaxDHshow = CDbl(wn.InnerText)

                    Case "ShowDXYarrows"
                        ShowDXYarrows = CBool(wn.InnerText)

                End Select
            Next

        End Sub

    End Class

    ''' <summary>
    ''' Holds the per-stage results of a whole model in StageSettl, indexed by stage number,
    ''' together with envelope values over all stages that serve as a common color scale.
    ''' </summary>
    Public Class GlobalSettlements

        Public StageSettl As New List(Of StageGlobalSettlement)
        Public MaxDV As Double
        Public MinDV As Double
        ''' <summary>
        ''' At least 1 after SetFrom3Dmodel, which keeps the color range from collapsing.
        ''' </summary>
        Public MaxDVshow As Double
        Public MaxDH As Double

        ''' <summary>
        ''' Indices into a stage's pointList. The DV and arrow drawing read them when told to show
        ''' only visible points, so they must be valid for the stage being drawn.
        ''' </summary>
        Public VisiblePTS As New List(Of Integer)
        ''' <summary>
        ''' Shared switch: the DV point marks are drawn under the settlement bands only when it is
        ''' 1.
        ''' </summary>
        Public Shared VisiblePTSshow As Integer = 0


        ''' <summary>
        ''' Deletes any existing file first, ignoring a missing file or a failed delete. It then
        ''' writes a UTF-8 standalone document whose root is the GlobalSettlements element with ID
        ''' Data.
        ''' </summary>
        Public Shared Sub WriteXMLfile(ByRef MyFile1 As String, ByRef g As GlobalSettlements)

            'activate new file
            Try
                My.Computer.FileSystem.DeleteFile(MyFile1)
            Catch ex As Exception
            End Try
            Dim w = New System.Xml.XmlTextWriter(MyFile1, System.Text.Encoding.UTF8)

            w.WriteStartDocument(True)

            'write data
            g.WriteToXML(w, "Data")

            'end file
            w.WriteEndDocument()
            w.Close()

        End Sub

        ''' <summary>
        ''' Reads the root GlobalSettlements node into g. StageSettl entries are appended to g's
        ''' existing list, so g should start with an empty list to avoid doubled stages.
        ''' </summary>
        Public Shared Sub ReadXMLfile(ByRef MyFile1 As String, ByRef g As GlobalSettlements)

            Dim wn As Xml.XmlNodeList = ReturnXmlNodeList(MyFile1, "/GlobalSettlements")

            For Each xmlE As Xml.XmlNode In wn

                Select Case xmlE.LocalName

                    Case "GlobalSettlements"
                        g.ReadXML(xmlE.ChildNodes)

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Writes the envelope values, then the stage list under an element named StageSettl, which
        ''' is the name ReadXML looks for.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter,
                                  ByRef ID As String,
                                  Optional ByRef GENNAME As String = "GlobalSettlements")

            'begin main
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write main

            w.WriteElementString("MaxDV", CStr(MaxDV))
            w.WriteElementString("MinDV", CStr(MinDV))
            w.WriteElementString("MaxDVshow", CStr(MaxDVshow))
            w.WriteElementString("MaxDH", CStr(MaxDH))

            If Not StageSettl Is Nothing Then
                Call StageGlobalSettlement.WriteXMLlist(w, StageSettl, "StageSettl")
            End If

            'finish main
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Element names must match those written by WriteToXML; unknown children are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)

            For Each xmlE As Xml.XmlNode In wn

                Select Case xmlE.LocalName

                    Case "MaxDV"
                        MaxDV = CDbl(xmlE.InnerText)

                    Case "MinDV"
                        MinDV = CDbl(xmlE.InnerText)

                    Case "MaxDVshow"
                        MaxDVshow = CDbl(xmlE.InnerText)

                    Case "MaxDH"
                        MaxDH = CDbl(xmlE.InnerText)

                    Case "StageSettl"
                        StageGlobalSettlement.ReadXMLlist(xmlE.ChildNodes, StageSettl)

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Serializes the stage list as a whole object. Returns False when the list is null or
        ''' empty, because the function result is never assigned in that case.
        ''' </summary>
        Public Function SaveSettlementListToFile(ByVal filename As String) As Boolean

            Select Case StageSettl Is Nothing
                Case True
                Case False

                    If StageSettl.Count > 0 Then
                        SaveSettlementListToFile = DeepExLink.Utilities.XML.ExportToXML(StageSettl, filename)
                    Else

                    End If

            End Select

        End Function
        ''' <summary>
        ''' A missing file leaves StageSettl unchanged. An import that yields Nothing leaves an
        ''' empty list, so StageSettl is never null after a load.
        ''' </summary>
        Public Sub LoadSettlementListFromFile(ByVal filename As String)

            If IO.File.Exists(filename) Then
                StageSettl = DeepExLink.Utilities.XML.ImportFromXML(Of List(Of StageGlobalSettlement))(filename)
                If StageSettl Is Nothing Then StageSettl = New List(Of StageGlobalSettlement)
            End If

        End Sub

        ''' <summary>
        ''' Serializes g as a whole object, an alternative to the element-by-element format of
        ''' WriteXMLfile.
        ''' </summary>
        Shared Function SaveGlobalSettlementsToFile(ByVal g As GlobalSettlements, ByVal filename As String) As Boolean
            Return DeepExLink.Utilities.XML.ExportToXML(g, filename)
        End Function

        ''' <summary>
        ''' Returns Nothing when the file does not exist.
        ''' </summary>
        Shared Function LoadGlobalSettlementsFromFile(ByVal filename As String) As GlobalSettlements

            If IO.File.Exists(filename) Then
                Return DeepExLink.Utilities.XML.ImportFromXML(Of GlobalSettlements)(filename)
            End If

        End Function

        ''' <summary>
        ''' Recomputes all stages from the 3D project, building stages 0 to NoOfStages inclusive
        ''' through StageGlobalSettlement.SetFromWallPerimeters. It then takes the envelope of
        ''' MaxDV, MinDV and MaxDH over all stages and pushes a common display range back into each
        ''' one. The worker threads look up their stage in GlobalSettlements3D.StageSettl, so the
        ''' threaded path works on the stage objects of that instance.
        ''' </summary>
        Public Sub SetFrom3Dmodel(ByVal Levels_3D As Double(), ByRef P3 As Project3D_Deep, OptUseThreading As Boolean, ByRef MyPBAR As ProgressBar)

            ' Values are reset before recomputing. MaxDVshow and the shared MaxDHshow start at 1,
            ' so the later Math.Max calls give display limits of at least 1.
            StageSettl.Clear()
            MaxDV = 0
            MinDV = 0
            MaxDH = 0
            MaxDVshow = 1
            DEEPEX2014.GlobalSettlementMaxMin.MaxDHshow = 1

            ' Number of the last stage. The loops below run up to it inclusive, so StageSettl ends
            ' with NoOfStages + 1 entries.
            Dim NoOfStages As Integer = GEN3D_MaxNoOfStages(P3, False)
            If Not MyPBAR Is Nothing Then
                MyPBAR.Value = 0
                MyPBAR.Maximum = NoOfStages
            End If

            If OptUseThreading Then

                Dim OPT01 As Boolean = False

                ' Cleared so that the stage-0 pass below computes tunnel points afresh instead of
                ' reusing those from an earlier run.
                InitTunnelPTS = Nothing
                ' Every stage object exists before any thread starts, because each worker finds
                ' its stage by index in this list.
                For j = 0 To NoOfStages
                    StageSettl.Add(New StageGlobalSettlement With {.StageNumber = j, .IsCompletedB = False})
                Next

                If P3.UtilityLines.Count > 0 Then
                End If

                Dim StartingStage As Integer = 0

                If OPT01 = False Then
                    Dim g As New StageGlobalSettlement
                    ' Stage 0 runs first on this thread with OptPassInit True. InitTunnelPTS is
                    ' passed ByRef and comes back holding clones of the tunnel points, which every
                    ' worker then copies instead of searching the utility networks again. Stage 0
                    ' is computed once more by its own worker below.
                    StageSettl(0).SetFromWallPerimeters(0, P3, True, InitTunnelPTS)
                End If


                ' l holds one thread per stage and b one completion flag per stage, both in stage
                ' order. Because StartingStage is 0, b(j) matches StageSettl(j).
                Dim l As New List(Of Threading.Thread)
                Dim b As New List(Of Boolean)

                Dim mmm As Integer = -1

                For j = StartingStage To NoOfStages

                    ' Each worker receives its stage index as the thread start argument, so a
                    ' late start cannot read an index that a later pass has overwritten.
                    ' LsTempIndex still records the last stage started.
                    LsTempIndex = j

                    b.Add(False)
                    l.Add(New Threading.Thread(AddressOf CalculateStageSettlementAt))
                    mmm = mmm + 1
                    l(mmm).Start(j)
                    ' Staggers the thread starts by 0.4 s.
                    Call wait(0.4)

                Next

                Dim Count As Integer = 0
                ' Polls once a second until every stage has set IsCompletedB. Count is recounted
                ' on each pass and drives the progress bar, while DoEvents keeps the window
                ' responsive during the wait.
                Do While (b.Contains(False))

                    Count = 0
                    For j = StartingStage To NoOfStages
                        If StageSettl(j).IsCompletedB Then
                            b(j) = True
                            Count = Count + 1
                        End If

                        If Not MyPBAR Is Nothing Then
                            If MyPBAR.Value <> Count Then
                                MyPBAR.Value = Count
                                MyPBAR.Refresh()
                                Application.DoEvents()
                            End If
                        End If


                    Next

                    Call wait(1)

                Loop

                ' All stages are complete at this point; Abort ends any thread object still alive.
                For i = 0 To l.Count - 1
                    l(i).Abort()

                Next

                ' Released so that the next run does not start from these tunnel points.
                InitTunnelPTS = Nothing

            Else
                Dim OPT01 As Boolean = True
                If OPT01 Then
                    Dim OptPassInit As Boolean = True
                    ' Sequential path. vlInit starts as Nothing, so stage 0 computes the tunnel
                    ' points and, with OptPassInit True and vlInit passed ByRef, stores clones in
                    ' vlInit. Each later stage receives those clones instead of repeating the
                    ' search.
                    Dim vlInit As List(Of DEEPEX2014.SettlementPoint)
                    For j = 0 To NoOfStages
                        Dim g As New StageGlobalSettlement
                        StageSettl.Add(g)
                        StageSettl(j).SetFromWallPerimeters(j, P3, OptPassInit, vlInit)
                    Next

                Else
                    For j = 0 To NoOfStages
                        Dim g As New StageGlobalSettlement
                        StageSettl.Add(g)
                        StageSettl(j).SetFromWallPerimeters(j, P3, False, Nothing)
                    Next
                End If

            End If

            ' Envelope over all stages. Example: stage MaxDV values 0.03 and 0.05 with MinDV
            ' values 0 and -0.01 give MaxDV 0.05 and MinDV -0.01.
            For j = 0 To NoOfStages
                MaxDV = Math.Max(MaxDV, StageSettl(j).MaxDV)
                MinDV = Math.Min(MinDV, StageSettl(j).MinDV)
                MaxDH = Math.Max(MaxDH, StageSettl(j).MaxDH)
            Next
            ' In that example MaxDVshow becomes max(1, 0.05) = 1.
            MaxDVshow = Math.Max(MaxDVshow, MaxDV)

            ' Every stage gets the same display range, so a color means the same settlement in
            ' every stage's drawing. The drawing code divides by MaxDVshow - MinDVshow, which is
            ' at least 1 here because MaxDVshow is at least 1 and MinDV at most 0.
            For j = 0 To NoOfStages
                StageSettl(j).MaxDVshow = MaxDVshow
                StageSettl(j).MinDVshow = MinDV
            Next

            DEEPEX2014.GlobalSettlementMaxMin.MaxDHshow = Math.Max(DEEPEX2014.GlobalSettlementMaxMin.MaxDHshow, MaxDH)

        End Sub

        ''' <summary>
        ''' Runs the stage at LsTempIndex on the calling thread, then pumps pending window messages.
        ''' </summary>
        Public Shared Sub CalculateStageSettlementSimple()

            With GlobalSettlements3D.StageSettl
                Call CalculateStageSettlement(.Item(LsTempIndex), GlobalSettlements3D.StageSettl(LsTempIndex).StageNumber, MOD_3D_Project.Project3D)
            End With

            Call Application.DoEvents()

        End Sub

        ''' <summary>
        ''' Worker entry point for the threaded path: the stage index arrives as the thread start
        ''' argument, and the stage is looked up in GlobalSettlements3D.
        ''' </summary>
        Private Shared Sub CalculateStageSettlementAt(ByVal index As Object)

            Dim i As Integer = CInt(index)
            With GlobalSettlements3D.StageSettl
                Call CalculateStageSettlement(.Item(i), .Item(i).StageNumber, MOD_3D_Project.Project3D)
            End With

        End Sub

        ''' <summary>
        ''' Recomputes one stage with OptPassInit False, reusing InitTunnelPTS when it is set. Only
        ''' afterwards does it raise IsCompletedB, the flag that the polling loop in SetFrom3Dmodel
        ''' waits for; it always returns True.
        ''' </summary>
        Public Shared Function CalculateStageSettlement(ByRef o As StageGlobalSettlement, ByRef iStage As Integer, ByRef P3 As Project3D_Deep) As Boolean

            Call o.SetFromWallPerimeters(iStage, P3, False, InitTunnelPTS)
            o.IsCompletedB = True
            Return True

        End Function


        ''' <summary>
        ''' Stage numbers beyond the last stage are clamped to the last one. Example: with 5 stages,
        ''' MyN1 9 reads stage 4.
        ''' </summary>
        Public Function ReturnSettlementAtSurfacePoint(ByRef MyX As Double, ByRef MyY As Double, ByRef MyN1 As Integer, Optional GetABSelevation As Boolean = False) As Double

            Dim N1 As Integer

            N1 = Math.Min(MyN1, StageSettl.Count - 1)

            ReturnSettlementAtSurfacePoint = StageSettl(N1).ReturnSettlementAtSurfacePoint(MyX, MyY, GetABSelevation)

        End Function

        ''' <summary>
        ''' Draws plain point marks for stage MyN1, clamped to the last stage; nothing is drawn when
        ''' no stages exist.
        ''' </summary>
        Public Sub DrawSettlementPointPlan(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyN1 As Integer, Optional CheckLims As Boolean = False)

            If Not StageSettl.Count > 0 Then Exit Sub


            Dim N1 As Integer
            N1 = Math.Min(StageSettl.Count - 1, MyN1)
            StageSettl(N1).DrawSettlementPoints(g, MyG, MyXo, MyYo, CheckLims)

        End Sub
        ''' <summary>
        ''' For the clamped stage, first draws the DV point marks (only when VisiblePTSshow is 1),
        ''' then paints the filled settlement bands over them.
        ''' </summary>
        Public Sub DrawSettlementPointPlan_DV(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyN1 As Integer, ByVal CheckLims As Boolean, ByVal CheckOnlyVisibleB As Boolean)

            If Not StageSettl.Count > 0 Then Exit Sub

            Dim N1 As Integer
            N1 = Math.Min(StageSettl.Count - 1, MyN1)

            If GlobalSettlements.VisiblePTSshow = 1 Then StageSettl(N1).DrawSettlementPointsDV(g, MyG, MyXo, MyYo, CheckLims, CheckOnlyVisibleB)
            ' fDrawTriangles False draws the filled bands without triangle outlines.
            StageSettl(N1).DrawTrianglesSettlement(g, MyG, MyXo, MyYo, False, CheckLims)


        End Sub

        ''' <summary>
        ''' Draws the horizontal-movement arrows of the clamped stage.
        ''' </summary>
        Public Sub DrawSettlementPointPlan_DXY_Arrows(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyN1 As Integer, ByVal CheckLims As Boolean, OptShowOnlyVisible As Boolean)

            If Not StageSettl.Count > 0 Then Exit Sub

            Dim N1 As Integer
            N1 = Math.Min(StageSettl.Count - 1, MyN1)
            StageSettl(N1).DrawSettlementPointsDXY_Arrow(g, MyG, MyXo, MyYo, CheckLims, OptShowOnlyVisible)

        End Sub


    End Class

    ''' <summary>
    ''' Settlement result of one construction stage. It holds the SettlementSegments built from the
    ''' wall perimeters, the grid points with their DV, the triangulation of those points and a
    ''' cache of banded polygons for drawing.
    ''' </summary>
    Public Class StageGlobalSettlement

        Public Segments As New List(Of SettlementSegment)
        Public GlobalStageNo As Integer
        ''' <summary>
        ''' Grid points followed by any tunnel points; the triangle vertex numbers in trianglesDtm
        ''' are read as indices into this list.
        ''' </summary>
        Public pointList As New List(Of SettlementPoint)
        ''' <summary>
        ''' Triangulation with z = DV. Triangles inside excavation perimeters are flagged inactive
        ''' and skipped when drawing.
        ''' </summary>
        Public trianglesDtm As New sDtmLite

        Public MaxDV As Double
        Public MinDV As Double
        Public MaxDH As Double

        ''' <summary>
        ''' Color range used to normalize DV when drawing, set for all stages by
        ''' GlobalSettlements.SetFrom3Dmodel.
        ''' </summary>
        Public MinDVshow As Double
        Public MaxDVshow As Double

        ''' <summary>
        ''' Height of one color band in splitTriangle, in settlement units.
        ''' </summary>
        Public StepDV As Double = 0.02
        Public StageNumber As Integer
        ''' <summary>
        ''' Set by CalculateStageSettlement once a worker has finished this stage.
        ''' </summary>
        Public IsCompletedB As Boolean

        ''' <summary>
        ''' Built on the first draw by reGeneratePolygonCache and reused afterwards.
        ''' </summary>
        Private polygonCache As List(Of displayPolygon)
        ''' <summary>
        ''' One fill polygon: vertex holds {x, y} pairs in model coordinates, and ht is the
        ''' settlement level that selects its color.
        ''' </summary>
        Public Class displayPolygon

            Public vertex As List(Of Single())
            Public ht As Single

        End Class

        ''' <summary>
        ''' Writes each stage with its list position as ID; a null list still produces an empty
        ''' wrapper element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter,
                                  ByRef L As List(Of StageGlobalSettlement),
                                  Optional ByRef GENNAME As String = "StageGlobalSettlementList")

            'begin main
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")

            Dim j As Integer = -1
            If Not L Is Nothing Then
                For Each o In L
                    j = j + 1
                    o.WriteToXML(w, j) 'writes principal
                Next

            End If

            'end main
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Appends to L rather than replacing it, unlike SettlementPoint.ReadXMLlist, so L must
        ''' already exist.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of StageGlobalSettlement))

            For Each xmlE As Xml.XmlNode In wn

                Select Case xmlE.LocalName

                    Case "StageGlobalSettlement"
                        Dim o As New StageGlobalSettlement
                        Call o.ReadXML(xmlE.ChildNodes)
                        L.Add(o)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Segments are written as direct children named SettlementSegment, the points as a
        ''' PointList element, and the triangulation as a serialized string inside
        ''' triangleDtm/dtmLite. ReadXML looks for exactly these names.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter,
                                  ByRef ID As String,
                                  Optional ByRef GENNAME As String = "StageGlobalSettlement")

            'begin main
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write main

            w.WriteElementString("GlobalStageNo", CStr(GlobalStageNo))
            w.WriteElementString("MaxDV", CStr(MaxDV))
            w.WriteElementString("MinDV", CStr(MinDV))
            w.WriteElementString("MaxDH", CStr(MaxDH))
            w.WriteElementString("MinDVshow", CStr(MinDVshow))
            w.WriteElementString("MaxDVshow", CStr(MaxDVshow))
            w.WriteElementString("StepDV", CStr(StepDV))

            If Not Segments Is Nothing Then

                Dim j As Integer = -1
                For Each x In Segments
                    j = j + 1
                    x.WriteToXML(w, j)
                Next

            End If

            'write lists
            If Not pointList Is Nothing Then
                Call SettlementPoint.WriteXMLlist(w, pointList, "PointList")
            End If

            If Not trianglesDtm Is Nothing Then
                w.WriteStartElement("triangleDtm")
                w.WriteAttributeString("ID", "dtmLite")
                w.WriteElementString("dtmLite", DeepExLink.Utilities.XML.ExportToXMLstring(trianglesDtm, True))
                w.WriteEndElement()

            End If

            'finish main
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Segments are appended to the existing list, while pointList and trianglesDtm are
        ''' replaced. The polygon cache is not stored and is built again at the first draw.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)

            For Each xmlE As Xml.XmlNode In wn

                Select Case xmlE.LocalName

                    Case "GlobalStageNo"
                        GlobalStageNo = CInt(xmlE.InnerText)
                    Case "MaxDV"
                        MaxDV = CDbl(xmlE.InnerText)

                    Case "MinDV"
                        MinDV = CDbl(xmlE.InnerText)

                    Case "MaxDH"
                        MaxDH = CDbl(xmlE.InnerText)

                    Case "MinDVshow"
                        MinDVshow = CDbl(xmlE.InnerText)

                    Case "MaxDVshow"
                        MaxDVshow = CDbl(xmlE.InnerText)

                    Case "StepDV"
                        StepDV = CDbl(xmlE.InnerText)

                    Case "SettlementSegment"
                        Dim o As New SettlementSegment
                        Call o.ReadXML(xmlE.ChildNodes)
                        Segments.Add(o)

                    Case "PointList"
                        Call SettlementPoint.ReadXMLlist(xmlE.ChildNodes, pointList)

                    Case "triangleDtm"
                        For Each xn As Xml.XmlNode In xmlE.ChildNodes

                            Select Case xn.LocalName

                                Case "dtmLite"
                                    trianglesDtm = DeepExLink.Utilities.XML.ImportFromXMLString(Of sDtmLite)(xn.InnerText)

                            End Select
                        Next

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Builds stage MyN1 in a fixed order: a SettlementSegment per wall segment, grid points
        ''' beside the segments, optional tunnel points, ground elevations, summed wall settlements,
        ''' tunnel settlements, triangulation, masking of excavation areas, and finally extreme
        ''' values and horizontal movement. Each step reads what the earlier ones produced, so the
        ''' order must be kept. When vlInit is set it supplies the tunnel points; when it is Nothing
        ''' and OptPassInit is True, it is filled ByRef for later stages.
        ''' </summary>
        Public Sub SetFromWallPerimeters(ByRef MyN1 As Integer, ByRef P3 As Project3D_Deep, OptPassInit As Boolean, Optional ByRef vlInit As List(Of DEEPEX2014.SettlementPoint) = Nothing)

            Segments.Clear()

            '#Final Triangles generated
            Dim trianglesTDM As sDtmLite

            ' One SettlementSegment per wall segment of every wall perimeter, in perimeter order
            ' and then segment order.
            For j1 = 0 To P3.WallPerimeters.Count - 1
                For j2 = 0 To P3.WallPerimeters(j1).SEGS.Count - 1

                    Dim TT As New SettlementSegment
                    Segments.Add(TT)
                    Dim jt = Segments.Count - 1
                    Segments(jt).SetFromWall3Dsegment(P3.WallPerimeters(j1).SEGS(j2), P3.WallPerimeters(j1), j1, P3.NODES, P3.DesignSections, MyN1, j2)
                Next
            Next

            ' Replaces pointList with grid points beside every segment that has a settlement
            ' profile. This must follow the segment loop, which sets those profiles and node
            ' positions.
            Call generatePointGrids(32)

            If EnableTunnelSettlement Then
                If vlInit Is Nothing Then
                    Dim PL As List(Of DEEPEX2014.SettlementPoint) = TunnelSettlementCalculator.ReturnSettlementPointsUtilityNetworkList(P3.UtilityNetworks, P3)
                    If Not PL Is Nothing Then
                        StageGlobalSettlement.RemoveSettlementPointsWithinExcavationAreas(P3, PL)

                        ' Tunnel points closer than 2 units to a grid point (0.5 when UnitSystem
                        ' is above 1) are dropped, so the two point sets do not crowd each other.
                        Dim T As Double = 2
                        If P3.GeneralInfo.UnitSystem > 1 Then T = 0.5
                        DEEPEX2014.SettlementPoint.RemoveDuplicateNodesInNewListPT(Me.pointList, PL, T)
                        Me.pointList.AddRange(PL)
                        ' Only this pass keeps clones. The clones carry no settlement, so each
                        ' stage recalculates it.
                        If OptPassInit Then
                            vlInit = New List(Of DEEPEX2014.SettlementPoint)
                            For Each pp In PL
                                vlInit.Add(pp.CloneSimple)
                            Next

                        End If

                    End If

                Else
                    ' Later stages copy the template points instead of searching the utility
                    ' networks again.
                    For Each ppp In vlInit
                        Me.pointList.Add(ppp.CloneSimple)

                    Next

                End If

            End If

            ' Elevations are set only once all points, grid and tunnel, are in the list.
            SetSettlementPointElevationsFromTopoList(pointList, P3, MyN1)

            ' Overwrites the DV of every point with the sum of the wall segment contributions, so
            ' tunnel settlements must be added after this call, not before.
            calculateSettlementsForPointList()

            If EnableTunnelSettlement Then
                'add settlements from tunnels
                TunnelSettlementCalculator.CalculateSettlementOnPointDueToTunnels3D(P3.UtilityNetworks, P3, MyN1, pointList)
            End If


            ' Triangulates the points by DV, then switches off triangles whose centroid lies
            ' inside an excavation perimeter.
            trianglesTDM = StageTriangulation(MyN1)
            DeactivateTrianglesInsideExcavationPerimeter(P3, trianglesTDM)
            Me.trianglesDtm = trianglesTDM

            ' MaxMinDV is an instance method, so a throwaway SettlementPoint is used to call it on
            ' this stage's list. MaxDVshow here is at least 1, and SetFrom3Dmodel later replaces
            ' it with the common value.
            With New SettlementPoint
                Call .MaxMinDV(Me.pointList, MaxDV, MinDV)
                MaxDVshow = Math.Max(MaxDV, 1)

            End With

            ' DXY and DIRECTION are derived from whatever DX and DY hold at this point. MaxDH is
            ' the largest DXY, or 0 for an empty list.
            Call SettlementPoint.SetDXYandDirection(Me.pointList)
            MaxDH = SettlementPoint.MaxDXY(Me.pointList)

        End Sub

        ''' <summary>
        ''' Sums the contributions of every segment at the point, so where the zones of two walls
        ''' overlap, near a corner for example, their settlements add. GetABSelevation is not used
        ''' by this method.
        ''' </summary>
        Public Function ReturnSettlementAtSurfacePoint(ByRef MyX As Double, ByRef MyY As Double, Optional GetABSelevation As Boolean = False) As Double

            If Not Segments Is Nothing Then
                For j = 0 To Segments.Count - 1
                    ReturnSettlementAtSurfacePoint = ReturnSettlementAtSurfacePoint + Segments(j).getSettlementAtPoint(MyX, MyY).settlement
                Next
            End If


        End Function


        ''' <summary>
        ''' Collects one SettlementFactors record per segment that affects the point, tagged with
        ''' the segment's index in Segments and the angle from the point to the wall line.
        ''' Unaffected segments are left out.
        ''' </summary>
        Public Function ReturnSettlementValuesAtSurfacePoint(ByRef MyX As Double, ByRef MyY As Double) As List(Of SettlementSegment.SettlementFactors)

            ReturnSettlementValuesAtSurfacePoint = New List(Of SettlementSegment.SettlementFactors)
            If Not Segments Is Nothing Then
                For j = 0 To Segments.Count - 1
                    Dim F = Segments(j).getSettlementAtPoint(MyX, MyY)
                    If F.isAffected Then
                        F.affectedFromIndex = j
                        F.angleToWall = Segments(j).getPointToWallAngle(MyX, MyY)
                        ReturnSettlementValuesAtSurfacePoint.Add(F)
                    End If
                Next
            End If


        End Function

        ''' <summary>
        ''' Sets the DV of every point from the wall segments; the function returns no value.
        ''' </summary>
        Public Function calculateSettlementsForPointList()

            For Each p In Me.pointList
                p.DV = Me.ReturnSettlementAtSurfacePoint(p.x, p.y)
            Next
        End Function

        ''' <summary>
        ''' Sets the z of each point from the first 3D surface. Inside the surface's triangulation,
        ''' the elevation is interpolated in the containing triangle; outside it, the z of the
        ''' nearest surface vertex is taken. A null search result leaves z unchanged, and nothing
        ''' happens when the first surface has no topographic points.
        ''' </summary>
        Public Sub SetSettlementPointElevationsFromTopoList(ByRef PL As List(Of DEEPEX2014.SettlementPoint), ByRef P3 As Project3D_Deep, ByRef MyN As Integer)

            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub

            Dim dtm As ValriLix.Dtm.sDtm = P3.Surfaces3D(0).GetDtm


            ' Copy of the surface vertices, used only for the nearest-vertex fallback.
            Dim ntdm As New ValriLix.Dtm.sDtm
            For Each vp In dtm.vertexList
                ntdm.vertexList.Add(vp.getClone)
            Next


            For Each p In PL

                Dim v As New ValriLix.Dtm.sDtmVertexL
                v.x = p.x
                v.y = p.y

                Dim tnew As List(Of ValriLix.Dtm.sDtmTriangleL) = dtm.FindTriangleContainingPointInRange(v, True, dtm.VertexSearchRange)
                If Not tnew Is Nothing Then
                    If tnew.Count > 0 Then
                        p.z = dtm.InterpolatePointElevationInTriangle(p.x, p.y, tnew(0).id)

                    Else
                        Dim vpo As Integer
                        Dim val As Double
                        vpo = ReturnClosestPoint(ntdm, v, val)
                        If vpo >= 0 Then
                            p.z = val

                        End If
                    End If
                Else

                End If


            Next

        End Sub


        ''' <summary>
        ''' Linear search for the vertex nearest to sv in plan, with valZ set to its z. Ties keep
        ''' the first vertex found, and an empty vertex list returns -1 with valZ untouched.
        ''' </summary>
        Public Shared Function ReturnClosestPoint(ByVal ntdm As ValriLix.Dtm.sDtm, ByRef sv As ValriLix.Dtm.sDtmVertexL, ByRef valZ As Double) As Integer

            If ntdm.vertexList.Count = 0 Then Return -1
            Dim T0 As Double, T1 As Double, Tind As Integer

            T0 = Node_DistancePlanLocal(ntdm.vertexList(0), sv)
            Tind = 0
            valZ = ntdm.vertexList(0).z
            For j = 1 To ntdm.vertexList.Count - 1
                T1 = Node_DistancePlanLocal(ntdm.vertexList(j), sv)
                If T1 < T0 Then
                    T0 = T1
                    Tind = j
                    valZ = ntdm.vertexList(j).z

                End If

            Next

            Return Tind

        End Function

        Public Shared Function Node_DistancePlanLocal(ByRef N1 As ValriLix.Dtm.sDtmVertexL, ByRef N2 As ValriLix.Dtm.sDtmVertexL) As Double

            Node_DistancePlanLocal = Math.Sqrt((N2.x - N1.x) ^ 2 + (N2.y - N1.y) ^ 2)

        End Function

        ''' <summary>
        ''' Polyline through each segment's start node, in Segments order.
        ''' </summary>
        Private Function getPerimeterPolyline() As calnotoCad.sPolylineType

            getPerimeterPolyline = New calnotoCad.sPolylineType
            For j = 0 To Segments.Count - 1

                Dim vtx As New calnotoCad.sVertexType(Segments(j).Node1.X, Segments(j).Node1.Y, 0)
                getPerimeterPolyline.addVertex(vtx)
            Next
        End Function

        ''' <summary>
        ''' Fills pointList with rectangular grids beside each segment. The base spacing is the
        ''' longer side of the bounding box of the segment start nodes divided by subdivisions, and
        ''' each segment then adapts it to its own length. Example: a 64 by 40 box with 32
        ''' subdivisions gives spacing 2.
        ''' </summary>
        Private Sub generatePointGrids(ByVal subdivisions As Double)

            pointList.Clear()
            If Segments.Count = 0 Then Exit Sub

            Dim Xmax As Double = Segments(0).Node1.X
            Dim Xmin As Double = Segments(0).Node1.X
            Dim Ymax As Double = Segments(0).Node1.Y
            Dim Ymin As Double = Segments(0).Node1.Y

            ' Null segments are removed before the bounds loop and the grid loop run.
            For j = Segments.Count - 1 To 0 Step -1
                If Segments(j) Is Nothing Then
                    Segments.RemoveAt(j)

                End If

            Next
            For j = 0 To Segments.Count - 1
                If Segments(j).Node1.X > Xmax Then Xmax = Segments(j).Node1.X
                If Segments(j).Node1.X < Xmin Then Xmin = Segments(j).Node1.X
                If Segments(j).Node1.Y > Ymax Then Ymax = Segments(j).Node1.Y
                If Segments(j).Node1.Y < Ymin Then Ymin = Segments(j).Node1.Y

            Next

            ' Larger of the box width and height, so the spacing follows the longer side.
            Dim spaceX As Double = Math.Max(Xmax - Xmin, Ymax - Ymin)

            If subdivisions <= 0 Then subdivisions = 32

            Dim unitGridSpacing As Double = spaceX / subdivisions
            ' A zero spacing, from coincident start nodes, falls back to 2.
            If unitGridSpacing <= 0 Then unitGridSpacing = 2


            Dim Param As Double = 20
            ' Param1 replaces a spacing that is too coarse for a short segment: 10, or 3 when
            ' UnitSystem is above 1.
            Dim Param1 As Double = 10

            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                Param = 6
                Param1 = 3

            End If

            For j = 0 To Segments.Count - 1
                If Not Segments(j) Is Nothing Then
                    If Not Segments(j).SettlXEL Is Nothing Then

                        Dim spacingLocal = unitGridSpacing
                        Dim length As Double = Node_DistancePlan(Segments(j).Node1, Segments(j).Node2)

                        ' For short segments, a spacing above a fifth of the length is replaced by
                        ' Param1 and then capped at a quarter of the length. Example: length 8 and
                        ' spacing 2 give 2 > 1.6, then min(10, 2) = 2; length 40 keeps spacing 2.
                        If spacingLocal > length / 5 Then
                            spacingLocal = Param1

                        End If
                        spacingLocal = Math.Min(spacingLocal, length / 4)

                        ' Each grid begins WWidth from the wall line and extends to 1.1 times the
                        ' segment's profile extent.
                        Dim p As List(Of SettlementPoint) = Segments(j).generateRectangularGrid(spacingLocal, Segments(j).WWidth)
                        pointList.AddRange(p)

                    End If
                End If

            Next

        End Sub

        ''' <summary>
        ''' Exports the points as topo points named by their list index, with DV as the height, so
        ''' the generated DTM is a surface of settlement rather than of ground.
        ''' </summary>
        Public Function extractData() As calnotoCad.deepSectionGenerator

            extractData = New calnotoCad.deepSectionGenerator
            For j As Integer = 0 To pointList.Count - 1

                Dim sp As New calnotoCad.sTopoPointType
                sp.name = j
                sp.position = New calnotoCad.sVertexType(pointList(j).x, pointList(j).y, pointList(j).DV)
                extractData.pointArray.Add(sp)
            Next

            extractData.generateSimpleDTM = True

        End Function


        ''' <summary>
        ''' Plain marks for all points, or only for those inside the view when CheckLims is set.
        ''' </summary>
        Public Sub DrawSettlementPoints(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)

            If Not pointList Is Nothing Then

                If CheckLims Then
                    For j = 0 To pointList.Count - 1
                        pointList(j).DrawPlanLims(g, MyG, MyXo, MyYo)
                    Next
                Else
                    For j = 0 To pointList.Count - 1
                        pointList(j).DrawPlan(g, MyG, MyXo, MyYo)
                    Next
                End If

            End If

        End Sub


        ''' <summary>
        ''' Draws colored DV marks with optional value labels. Each color comes from (DV -
        ''' MinDVshow) / (MaxDVshow - MinDVshow); example: DV 0.25 with range 0 to 1 gives 0.25.
        ''' There are three modes: only the points indexed by VisiblePTS, all points clipped to the
        ''' view, or all points unclipped with labels that add the point index and z.
        ''' </summary>
        Public Sub DrawSettlementPointsDV(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByVal CheckLims As Boolean, ByVal CheckOnlyVisible As Boolean)

            ' Nothing is drawn when zoomed out below 0.35 pixels per unit.
            If MyG.ScaleX < 0.35 Then Exit Sub

            Dim X As Single
            Dim y As Single
            Dim MyColor As Color
            Dim tval As Double

            If Not pointList Is Nothing Then
                If CheckOnlyVisible Then

                    If GlobalSettlements3D.VisiblePTS Is Nothing Then Exit Sub

                    '# First round - marks
                    For Each jp In GlobalSettlements3D.VisiblePTS

                        ' VisiblePTS entries are used directly as pointList indices.
                        tval = (pointList(jp).DV - MinDVshow) / (MaxDVshow - MinDVshow)
                        MyColor = interpolatedcolor(tval)
                        pointList(jp).DrawPlan(g, MyG, MyXo, MyYo, MyColor)
                    Next
                    '# Second round - texts
                    If Show_MinMax Then

                        ' Labels in this mode need more zoom (ScaleX above 4) than in the
                        ' unclipped mode (above 3).
                        If MyG.ScaleX > 4 Then
                            For Each jp In GlobalSettlements3D.VisiblePTS

                                X = CSng(MyXo + (pointList(jp).x - MyG.Xmin) * MyG.ScaleX)
                                y = CSng(MyYo + (MyG.Ymax - pointList(jp).y) * MyG.ScaleY)
                                g.DrawString(CStr(Math.Round(pointList(jp).DV, 3)), Myfontsmall, Brushes.Black, X, y)
                            Next
                        End If
                    End If

                Else

                    If CheckLims Then
                        Dim tval1 As Double
                        Dim MyColor1 As Color
                        For j = 0 To pointList.Count - 1
                            tval1 = (pointList(j).DV - MinDVshow) / (MaxDVshow - MinDVshow)
                            MyColor1 = interpolatedcolor(tval1)

                            pointList(j).DrawPlanLimits(g, MyG, MyXo, MyYo, MyColor1)

                        Next

                        ' In this mode labels are drawn for all points regardless of zoom and
                        ' without the view check, so labels of points outside the window are still
                        ' passed to DrawString.
                        If Show_MinMax Then
                            For j = 0 To pointList.Count - 1

                                X = CSng(MyXo + (pointList(j).x - MyG.Xmin) * MyG.ScaleX)
                                y = CSng(MyYo + (MyG.Ymax - pointList(j).y) * MyG.ScaleY)
                                g.DrawString(CStr(Math.Round(pointList(j).DV, 3)), Myfontsmall, Brushes.Black, X, y)

                            Next

                        End If
                    Else

                        Dim tval2 As Double
                        Dim MyColor2 As Color
                        For j = 0 To pointList.Count - 1
                            tval2 = (pointList(j).DV - MinDVshow) / (MaxDVshow - MinDVshow)
                            MyColor2 = interpolatedcolor(tval2)
                            pointList(j).DrawPlan(g, MyG, MyXo, MyYo, MyColor2)

                        Next

                        If Show_MinMax And MyG.ScaleX > 3 Then
                            For j = 0 To pointList.Count - 1

                                X = CSng(MyXo + (pointList(j).x - MyG.Xmin) * MyG.ScaleX)
                                y = CSng(MyYo + (MyG.Ymax - pointList(j).y) * MyG.ScaleY)
                                g.DrawString(CStr(Math.Round(pointList(j).DV, 3)) & " " &
                                             CStr(j) & ", z= " & CStr(Math.Round(pointList(j).z, 3)), Myfontsmall, Brushes.Black, X, y)

                            Next

                        End If


                    End If


                End If


            End If

        End Sub


        ''' <summary>
        ''' Draws one arrow per point with DXY above 0.01, pointing along DIRECTION, labeled with
        ''' DXY and colored by DXY / MaxDHshow. Arrows appear only when Show_MinMax is set. The
        ''' unclipped mode also needs ScaleX above 3, and both full-list modes skip points outside
        ''' the view.
        ''' </summary>
        Public Sub DrawSettlementPointsDXY_Arrow(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByVal CheckLims As Boolean, OptShowOnlyVisible As Boolean)

            If pointList Is Nothing Then Exit Sub

            ' RatioYY converts DXY to pixels: a DXY equal to MaxDHshow draws an arrow Param model
            ' units long on screen. Example: Param 6, ScaleX 10 and MaxDHshow 1 give 60, so DXY
            ' 0.05 draws a 3-pixel arrow.
            Dim Param As Double = 6
            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then Param = 3

            '# Ratio of DXY to Screen distance
            Dim RatioYY As Double = (Param) * MyG.ScaleX / GlobalSettlementMaxMin.MaxDHshow

            Dim X, y As Single
            Dim L As Integer
            Dim MyColor As Color
            Dim tval As Double

            If OptShowOnlyVisible Then
                If Show_MinMax Then
                    For Each jp In GlobalSettlements3D.VisiblePTS

                        If pointList(jp).DXY > 0.01 Then

                            X = CSng(MyXo + (pointList(jp).x - MyG.Xmin) * MyG.ScaleX)
                            y = CSng(MyYo + (MyG.Ymax - pointList(jp).y) * MyG.ScaleY)

                            tval = pointList(jp).DXY / GlobalSettlementMaxMin.MaxDHshow
                            MyColor = interpolatedcolor(tval)

                            '#ADD directions
                            L = CInt(RatioYY * pointList(jp).DXY)
                            ' The pen is disposed by Using after each arrow.
                            Using ArrowPen As New Pen(MyColor)
                                Draw_Arrow_From(g, 5, X, y, L, pointList(jp).DIRECTION, CStr(Math.Round(pointList(jp).DXY, 3)), True, ArrowPen, Myfontsmall)
                            End Using

                        End If


                    Next
                End If

            Else
                If CheckLims Then


                    If Show_MinMax Then


                        For j = 0 To pointList.Count - 1


                            If pointList(j).x >= MyG.Xmin And pointList(j).x <= MyG.Xmax And pointList(j).y <= MyG.Ymax And pointList(j).y >= MyG.Ymin Then


                                If pointList(j).DXY > 0.01 Then

                                    X = CSng(MyXo + (pointList(j).x - MyG.Xmin) * MyG.ScaleX)
                                    y = CSng(MyYo + (MyG.Ymax - pointList(j).y) * MyG.ScaleY)

                                    tval = pointList(j).DXY / GlobalSettlementMaxMin.MaxDHshow
                                    MyColor = interpolatedcolor(tval)

                                    '#ADD directions
                                    L = CInt(RatioYY * pointList(j).DXY)
                                    Using ArrowPen As New Pen(MyColor)
                                        Draw_Arrow_From(g, 5, X, y, L, pointList(j).DIRECTION, CStr(Math.Round(pointList(j).DXY, 3)), True, ArrowPen, Myfontsmall)
                                    End Using

                                End If


                            End If

                        Next
                    End If


                Else

                    If Show_MinMax And MyG.ScaleX > 3 Then

                        For j = 0 To pointList.Count - 1


                            If pointList(j).x >= MyG.Xmin And pointList(j).x <= MyG.Xmax And pointList(j).y <= MyG.Ymax And pointList(j).y >= MyG.Ymin Then


                                If pointList(j).DXY > 0.01 Then

                                    X = CSng(MyXo + (pointList(j).x - MyG.Xmin) * MyG.ScaleX)
                                    y = CSng(MyYo + (MyG.Ymax - pointList(j).y) * MyG.ScaleY)

                                    tval = pointList(j).DXY / GlobalSettlementMaxMin.MaxDHshow
                                    MyColor = interpolatedcolor(tval)

                                    '#ADD directions
                                    L = CInt(RatioYY * pointList(j).DXY)
                                    Using ArrowPen As New Pen(MyColor)
                                        Draw_Arrow_From(g, 5, X, y, L, pointList(j).DIRECTION, CStr(Math.Round(pointList(j).DXY, 3)), True, ArrowPen, Myfontsmall)
                                    End Using

                                End If


                            End If

                        Next
                    End If

                End If
            End If



        End Sub

        ''' <summary>
        ''' Builds a fresh triangulation of the points with z = DV, naming each topo point by its
        ''' list index. getTrianglePoints and splitTriangle read triangle vertex numbers as
        ''' pointList positions, so they rely on those numbers matching.
        ''' </summary>
        Public Function StageTriangulation(ByVal index As Integer) As sDtmLite

            Dim ntdm As New ValriLix.Dtm.sDtm
            Dim allvtx As New List(Of sTopoPoint)
            For j As Integer = 0 To pointList.Count - 1

                Dim tps As New sTopoPoint With {.Name = j}
                tps.x = pointList(j).x
                tps.y = pointList(j).y
                tps.z = pointList(j).DV

                allvtx.Add(tps)
            Next

            ntdm.importFromTopoPoints(allvtx)
            ntdm.Triangulate()

            StageTriangulation = ntdm.generateDTMlite

        End Function


        ''' <summary>
        ''' Fills the cached band polygons first. Triangle outlines are drawn on top only when
        ''' fDrawTriangles is set, and only for active triangles; CheckLims is not used here.
        ''' </summary>
        Public Sub DrawTrianglesSettlement(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByVal fDrawTriangles As Boolean, Optional CheckLims As Boolean = False)

            ' The cache is built only while it is null, so it reflects trianglesDtm as it was at
            ' the first draw.
            reGeneratePolygonCache(False)

            For i = 0 To polygonCache.Count - 1
                DrawTriangSettlementPolygon(g, MyG, MyXo, MyYo, polygonCache.Item(i), Me.MaxDVshow, Me.MinDVshow, Me.StepDV)
            Next

            If Not fDrawTriangles Then Exit Sub

            For i = 0 To trianglesDtm.triangleList.Count - 1

                If trianglesDtm.triangleList(i).isActive Then
                    DrawTriangSettlement(g, MyG, MyXo, MyYo, getTrianglePoints(i), Me.MaxDVshow, Me.MinDVshow, Me.StepDV)
                End If

            Next

        End Sub


        ''' <summary>
        ''' Blue outline of one triangle; the value range and step parameters do not affect it.
        ''' </summary>
        Public Sub DrawTriangSettlement(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, P As List(Of SettlementPoint), ByRef MaxVAL As Double, ByRef MinVAL As Double, ByRef StepDV As Double)

            If P.Count = 0 Then Exit Sub

            '#Draw a polygon
            Dim MygrPath As New Drawing2D.GraphicsPath
            Dim pts(P.Count - 1) As Point

            For j = 0 To P.Count - 1
                pts(j).X = CInt(Xo + (P(j).x - MyG.Xmin) * MyG.ScaleX)
                pts(j).Y = CInt(Yo + (MyG.Ymax - P(j).y) * MyG.ScaleY)
            Next
            MygrPath.AddPolygon(pts)

            g.DrawPath(Pens.Blue, MygrPath)
            MygrPath.Dispose()

        End Sub

        ''' <summary>
        ''' Fills one band polygon in the color of its level. The level is normalized by the display
        ''' range and rounded down to a multiple of StepDV before the color lookup; example: range 0
        ''' to 1, StepDV 0.02 and ht 0.537 give the color for 0.52. Only polygons with a positive
        ''' level are filled.
        ''' </summary>
        Private Sub DrawTriangSettlementPolygon(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                                                P As displayPolygon, ByRef MaxVAL As Double, ByRef MinVAL As Double, ByRef StepDV As Double)

            If P.vertex Is Nothing Then Exit Sub
            If P.vertex.Count = 0 Then Exit Sub

            'FIND path
            Dim MygrPath As New Drawing2D.GraphicsPath
            Dim pts(P.vertex.Count - 1) As Point

            For j = 0 To P.vertex.Count - 1
                pts(j).X = CInt(Xo + (P.vertex(j)(0) - MyG.Xmin) * MyG.ScaleX)
                pts(j).Y = CInt(Yo + (MyG.Ymax - P.vertex(j)(1)) * MyG.ScaleY)
            Next
            MygrPath.AddPolygon(pts)

            Dim MyColor As Color
            Dim t As Double = P.ht
            Dim tval As Double = (t - MinVAL) / (MaxVAL - MinVAL)
            MyColor = interpolatedcolor(tval - tval Mod StepDV)

            ' Opacity is 100 out of 255, fading linearly to 0 over the lowest fifth of the range.
            ' Example: tval 0.1 gives alpha 50.
            Dim MaxTransp As Integer = 100
            Dim MinTransp As Integer = MaxTransp

            If tval < 0.2 Then
                MinTransp = CInt(tval / 0.2 * MaxTransp)

            End If
            Dim MyPEN = Color.FromArgb(MinTransp, MyColor.R, MyColor.G, MyColor.B)

            Dim MyBrush As New SolidBrush(MyPEN)
            If t > 0 Then

                g.FillPath(MyBrush, MygrPath)

            End If
            MyBrush.Dispose()
            MygrPath.Dispose()

        End Sub

        ''' <summary>
        ''' Clears every flag first, then activates only the triangles whose centroid lies inside
        ''' some segment's grid strip; this is the opposite approach to
        ''' DeactivateTrianglesInsideExcavationPerimeter.
        ''' </summary>
        Public Sub checkTrianglesPerimeter(ByRef dtm As calnotoCad.sDtmLite)

            For Each t In dtm.triangleList
                t.isActive = False
            Next

            For Each s In Me.Segments
                Dim polygon As calnotoCad.sPolylineType = s.getGridPerimeter(s.WWidth)

                For Each dtms In dtm.triangleList
                    Dim c As calnotoCad.sVertexType = dtms.getCentroid(dtm.vertexList)
                    If polygon.containsVertex(c) Then
                        dtms.isActive = True

                    End If
                Next
            Next
        End Sub


        '!/// only select triangles outside the excavation perimeters
        Public Sub DeactivateTrianglesInsideExcavationPerimeter(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef dtm As sDtmLite)

            ' All triangles start active. Then, for each surface with UsePerimeter set and Type 1,
            ' triangles whose 2D centroid lies inside that surface's perimeter are switched off.
            ' An exception while testing one surface ends that surface's pass, keeping the flags
            ' already cleared, and the next surface is tried.
            For Each t In dtm.triangleList
                t.isActive = True
            Next

            'sets not inside the excav

            For Each srf In P3.Surfaces3D

                If srf.UsePerimeter = True And srf.Type = 1 Then

                    Try

                        Dim P = P3.Perimeters3D(srf.iPER)

                        For Each t In dtm.triangleList
                            Dim v As sDtmVertexL = t.GetCentroid2D(dtm.vertexList)
                            If Not v Is Nothing Then
                                If P.PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, v.x, v.y) Then
                                    t.isActive = False
                                End If
                            End If
                        Next

                    Catch ex As Exception

                    End Try
                End If

            Next


        End Sub


        ''' <summary>
        ''' The three corner points of a triangle, read through its vertex numbers as pointList
        ''' indices.
        ''' </summary>
        Public Function getTrianglePoints(index As Integer) As List(Of SettlementPoint)

            getTrianglePoints = New List(Of SettlementPoint)
            getTrianglePoints.Add(Me.pointList(trianglesDtm.triangleList(index).v0))
            getTrianglePoints.Add(Me.pointList(trianglesDtm.triangleList(index).v1))
            getTrianglePoints.Add(Me.pointList(trianglesDtm.triangleList(index).v2))

        End Function

        ''' <summary>
        ''' Three compare-and-swap steps sort the three indices by ascending DV. Example: DVs 0.05,
        ''' 0.01 and 0.03 become 0.01, 0.03 and 0.05.
        ''' </summary>
        Private Sub sortListByDV(ByRef lst() As Integer)

            If Me.pointList(lst(0)).DV > Me.pointList(lst(2)).DV Then

                Me.swap(Of Integer)(lst(0), lst(2))

            End If

            If Me.pointList(lst(0)).DV > Me.pointList(lst(1)).DV Then

                Me.swap(Of Integer)(lst(0), lst(1))

            End If
            If Me.pointList(lst(1)).DV > Me.pointList(lst(2)).DV Then

                Me.swap(Of Integer)(lst(1), lst(2))

            End If

        End Sub

        Private Sub swap(Of T)(ByRef v1 As T, ByRef v2 As T)

            Dim td As T = v2
            v2 = v1
            v1 = td

        End Sub

        ''' <summary>
        ''' Builds polygonCache from every active triangle, split into DV bands of StepDV starting
        ''' from 0. It is skipped when a cache already exists, unless forceRegen is True.
        ''' </summary>
        Private Sub reGeneratePolygonCache(ByVal forceRegen As Boolean)

            If Not Me.polygonCache Is Nothing And Not forceRegen Then

                Exit Sub

            End If

            Dim pcache As New List(Of displayPolygon)
            For i = 0 To Me.trianglesDtm.triangleList.Count - 1

                If Me.trianglesDtm.triangleList(i).isActive Then

                    Dim polys As List(Of displayPolygon) = splitTriangle(i, 0, Me.StepDV)
                    For Each j In polys
                        pcache.Add(j)

                    Next
                End If
            Next
            polygonCache = pcache

        End Sub

        ''' <summary>
        ''' Cuts one triangle into bands at the levels startHT + k·stepHT. After sorting the corners
        ''' by DV (p0 ≤ p1 ≤ p2), each level between p0 and p2 gives a cut from edge p0-p1 or p1-p2
        ''' across to the long edge p0-p2. Consecutive cuts bound a trapezoid, and end pieces close
        ''' off the lowest and highest corners; each polygon's ht is the level of its lower cut.
        ''' </summary>
        Private Function splitTriangle(ByVal index As Integer, ByVal startHT As Double, ByVal stepHT As Double) As List(Of displayPolygon)

            Dim layers As New List(Of Double)
            Dim lst() As Integer = {Me.trianglesDtm.triangleList(index).v0, Me.trianglesDtm.triangleList(index).v1, Me.trianglesDtm.triangleList(index).v2}

            sortListByDV(lst)
            Dim p0 As Double = Me.pointList(lst(0)).DV   '# is lower DV point
            Dim p1 As Double = Me.pointList(lst(1)).DV
            Dim p2 As Double = Me.pointList(lst(2)).DV

            Dim pX0 As Double = Me.pointList(lst(0)).x
            Dim pY0 As Double = Me.pointList(lst(0)).y
            Dim pX1 As Double = Me.pointList(lst(1)).x
            Dim pY1 As Double = Me.pointList(lst(1)).y
            Dim pX2 As Double = Me.pointList(lst(2)).x
            Dim pY2 As Double = Me.pointList(lst(2)).y


            Dim d1 As Double = (p1 - p0)
            Dim d2 As Double = (p2 - p1)
            Dim d3 As Double = (p2 - p0)

            Dim mod1 As Double = startHT Mod stepHT

            ' First level above p0. Example: p0 0.013, stepHT 0.02 and startHT 0 give 0.013 -
            ' 0.013 + 0.02 = 0.02.
            Dim lambda As Double = p0 - (p0 Mod stepHT) + stepHT + mod1
            Dim l1 As New calnotoCad.slineType(pX0, pY0, pX1, pY1, "0", "ByLayer")
            Dim l2 As New calnotoCad.slineType(pX1, pY1, pX2, pY2, "0", "ByLayer")
            Dim l3 As New calnotoCad.slineType(pX0, pY0, pX2, pY2, "0", "ByLayer")


            Dim segPts As New List(Of calnotoCad.sVertexType())
            Dim pt1 As calnotoCad.sVertexType
            Dim pt2 As calnotoCad.sVertexType
            ' Continuing the example with p1 0.03 and p2 0.05: level 0.02 cuts edge p0-p1 at
            ' fraction 0.007/0.017, and level 0.04 cuts edge p1-p2 at fraction 0.5. Level 0.06 is
            ' above p2, so the loop ends with two cuts.
            Do While (lambda <= p2)

                ' Below p1 the short end of the cut lies on edge p0-p1, otherwise on p1-p2. The
                ' long edge p0-p2 spans the whole DV range and always holds the other end.
                If (lambda < p1) Then
                    pt1 = l1.getPointAtDistanceFraction((lambda - p0) / d1)

                Else
                    pt1 = l2.getPointAtDistanceFraction((lambda - p1) / d2)

                End If

                pt2 = l3.getPointAtDistanceFraction((lambda - p0) / d3)
                pt1.z = lambda
                pt2.z = lambda

                Dim pts() As calnotoCad.sVertexType = {pt1, pt2}
                segPts.Add(pts)

                lambda = lambda + stepHT
            Loop

            '#define polygons for each segment []
            '  |----flat top trapeze

            Dim output As New List(Of displayPolygon)

            '# Outputs in polygons a triangle when step is too big
            If segPts.Count = 0 Then
                ' When no level falls inside the triangle, the whole triangle becomes one polygon
                ' at level p0.
                Dim trianglePath As New List(Of Single())
                trianglePath.Add({pX0, pY0})
                trianglePath.Add({pX1, pY1})
                trianglePath.Add({pX2, pY2})

                Dim gPath = New displayPolygon
                gPath.vertex = trianglePath
                gPath.ht = p0

                output.Add(gPath)
            End If


            '#Finds the typical segments.
            For segi = 0 To segPts.Count - 1

                Dim trapezeHT As Single = segPts(segi)(0).z

                ' Bottom piece from the lowest corner up to the first cut, including the middle
                ' corner when the cut lies above it. Its ht is one step below the first cut, 0.00
                ' in the example.
                If segi = 0 Then

                    'cold start. following triangle
                    Dim path0 As New List(Of Single())
                    path0.Add({pX0, pY0})
                    If segPts(segi)(0).z > p1 Then

                        path0.Add({pX1, pY1}) 'because the first vertex is above the p1

                    End If

                    path0.Add({segPts(segi)(0).x, segPts(segi)(0).y})
                    path0.Add({segPts(segi)(1).x, segPts(segi)(1).y})

                    Dim firstHT As Single = segPts(segi)(0).z - stepHT

                    Dim gPath = New displayPolygon
                    gPath.vertex = path0
                    gPath.ht = firstHT

                    output.Add(gPath)

                End If

                ' Top piece from the last cut up to the highest corner, adding the middle corner
                ' when the cut lies below it; its ht is 0.04 in the example. With a single cut,
                ' both the bottom and the top piece come from it and no trapezoid is made.
                If segi = segPts.Count - 1 Then
                    Dim path0 As New List(Of Single())
                    path0.Add({segPts(segi)(1).x, segPts(segi)(1).y})
                    path0.Add({segPts(segi)(0).x, segPts(segi)(0).y})

                    If segPts(segi)(0).z < p1 Then
                        path0.Add({pX1, pY1}) 'it is below level 2 so add it
                    End If

                    path0.Add({pX2, pY2})

                    Dim gPath = New displayPolygon
                    gPath.vertex = path0
                    gPath.ht = trapezeHT

                    output.Add(gPath)

                Else
                    ' Trapezoid between this cut and the next, with the middle corner inserted
                    ' when p1 falls between them; in the example, the 0.02 to 0.04 band includes
                    ' it.
                    Dim path0 As New List(Of Single())
                    If segPts(segi)(0).z < p1 And segPts(segi + 1)(0).z > p1 Then
                        path0.Add({pX1, pY1})

                    End If

                    path0.Add({segPts(segi + 1)(0).x, segPts(segi + 1)(0).y})
                    path0.Add({segPts(segi + 1)(1).x, segPts(segi + 1)(1).y})

                    path0.Add({segPts(segi)(1).x, segPts(segi)(1).y})
                    path0.Add({segPts(segi)(0).x, segPts(segi)(0).y})

                    Dim gPath = New displayPolygon
                    gPath.vertex = path0
                    gPath.ht = trapezeHT

                    output.Add(gPath)

                End If

            Next


            Return output

        End Function

        ''' <summary>
        ''' Removes from PL every point inside the perimeter of a wall perimeter marked
        ''' UsePerimeterOnly. A point inside several perimeters is listed only once after Distinct,
        ''' and indices are removed from largest to smallest so each RemoveAt leaves the pending
        ''' ones valid. An exception skips the rest of the method.
        ''' </summary>
        Public Shared Sub RemoveSettlementPointsWithinExcavationAreas(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef PL As List(Of DEEPEX2014.SettlementPoint))

            If PL Is Nothing Then Exit Sub
            If PL.Count = 0 Then Exit Sub
            Dim indbad As New List(Of Integer)

            Try


                For Each WWP In P3.WallPerimeters
                    If WWP.UsePerimeterOnly = True Then

                        For j = PL.Count - 1 To 0 Step -1

                            If P3.Perimeters3D(WWP.PER_Index).PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, PL(j).x, PL(j).y) Then
                                indbad.Add(j)
                            End If
                        Next
                    End If
                Next

                If indbad.Count > 0 Then
                    indbad = indbad.Distinct().OrderByDescending(Function(k) k).ToList()
                    For j As Integer = 0 To indbad.Count - 1
                        PL.RemoveAt(indbad(j))

                    Next
                End If

            Catch ex As Exception

            End Try


        End Sub


        ''' <summary>
        ''' Expands the lite triangulation back into a full sDtm.
        ''' </summary>
        Public Function ReturnDTM() As sDtm

            ReturnDTM = New sDtm
            ReturnDTM.importFromDTMlite(Me.trianglesDtm)

        End Function

    End Class

    ''' <summary>
    ''' Settlement influence of one wall segment in plan. SettlXEL and DV form a profile of
    ''' settlement against distance from the wall, taken from the design-section stage.
    ''' getSettlementAtPoint maps a point into coordinates along and across the wall line and reads
    ''' the profile, narrowed by a trim factor and faded by an edge factor towards the wall ends.
    ''' Geometry and profile extent are cached on first use.
    ''' </summary>
    Public Class SettlementSegment

        Public WallPerimeter As Integer
        Public WallSegIndex As Integer

        Public Node1 As New NODE(False)
        Public Node2 As New NODE(False)

        ''' <summary>
        ''' The OptionTriangulate flags are only stored and persisted here.
        ''' </summary>
        Public OptionTriangulateStart As Boolean = True
        Public OptionTriangulateEnd As Boolean = True

        ''' <summary>
        ''' Fractions of the profile extent getMaxX over which the trim factor ramps between 0 and 1
        ''' at each wall end.
        ''' </summary>
        Public TrimDistanceFactorStart As Double = 0.33
        Public TrimDistanceFactorEnd As Double = 0.33
        ''' <summary>
        ''' Fractions of the wall length over which getEdgeDistanceFactor fades the settlement in
        ''' and out at each end.
        ''' </summary>
        Public EdgeDistanceFactorStart As Double = 0.15
        Public EdgeDistanceFactorEnd As Double = 0.15

        Public StageNo As Integer
        Public WallIndex As Integer
        Public DSindex As Integer
        ''' <summary>
        ''' Wall thickness from the design section; grids start this distance from the wall line.
        ''' </summary>
        Public WWidth As Double
        ''' <summary>
        ''' Settlement at each SettlXEL distance, filled by SetFromStage in parallel with SettlXEL.
        ''' </summary>
        Public DV() As Double
        Public DH() As Double

        ''' <summary>
        ''' Profile points whose X is the distance from the wall once SetFromStage has run; only X
        ''' is used here.
        ''' </summary>
        Public SettlXEL() As ModMain.Dpoint

        ''' <summary>
        ''' TrimDistanceFactorEnd and DSindex are not written, so a loaded segment keeps their
        ''' default values.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter,
                                  ByRef ID As String,
                                  Optional ByRef GENNAME As String = "SettlementSegment")

            'begin main
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write main

            w.WriteElementString("WallPerimeter", CStr(WallPerimeter))
            w.WriteElementString("WallSegIndex", CStr(WallSegIndex))

            w.WriteElementString("OptionTriangulateStart", CStr(OptionTriangulateStart))
            w.WriteElementString("OptionTriangulateEnd", CStr(OptionTriangulateEnd))

            w.WriteElementString("TrimDistanceFactorStart", CStr(TrimDistanceFactorStart))

            w.WriteElementString("EdgeDistanceFactorStart", CStr(EdgeDistanceFactorStart))
            w.WriteElementString("EdgeDistanceFactorEnd", CStr(EdgeDistanceFactorEnd))

            w.WriteElementString("StageNo", CStr(StageNo))
            w.WriteElementString("WallIndex", CStr(WallIndex))
            w.WriteElementString("WWidth", CStr(WWidth))

            WriteNode3ToXML(w, Node1, "Node1", "1")
            WriteNode3ToXML(w, Node2, "Node2", "1")

            'write lists
            If Not DV Is Nothing Then
                WriteDoubleArrayToXM(w, "DV", DV, "Array")
            End If

            'write lists
            If Not DH Is Nothing Then
                WriteDoubleArrayToXM(w, "DH", DH, "Array")
            End If

            If Not SettlXEL Is Nothing Then
                WriteDpointArrayToXML(w, SettlXEL, "SettlXEL", "Array")
            End If

            'finish main
            w.WriteEndElement()

        End Sub

        Public Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)

            For Each wn As Xml.XmlNode In wl

                Select Case wn.LocalName

                    Case "WallPerimeter"
                        WallPerimeter = CInt(wn.InnerText)

                    Case "WallSegIndex"
                        WallSegIndex = CInt(wn.InnerText)

                    Case "OptionTriangulateStart"
                        OptionTriangulateStart = CBool(wn.InnerText)

                    Case "OptionTriangulateEnd"
                        OptionTriangulateEnd = CBool(wn.InnerText)

                    Case "TrimDistanceFactorStart"
                        TrimDistanceFactorStart = CDbl(wn.InnerText)

                    Case "EdgeDistanceFactorStart"
                        EdgeDistanceFactorStart = CDbl(wn.InnerText)

                    Case "EdgeDistanceFactorEnd"
                        EdgeDistanceFactorEnd = CDbl(wn.InnerText)

                    Case "StageNo"
                        StageNo = CInt(wn.InnerText)

                    Case "WallIndex"
                        WallIndex = CInt(wn.InnerText)

                    Case "WWidth"
                        WWidth = CDbl(wn.InnerText)

                    Case "Node1"
                        ReadNodeFromXML(wn, Node1)

                    Case "Node2"
                        ReadNodeFromXML(wn, Node2)

                    Case "DV"
                        ReadDoubleArrayFromXML(wn, DV)

                    Case "DH"
                        ReadDoubleArrayFromXML(wn, DH)

                    Case "SettlXEL"
                        ReadDpointArrayFromXML(wn, SettlXEL)

                End Select


            Next
        End Sub

        ''' <summary>
        ''' Clears the cached geometry and profile extent. This is needed after changing Node1,
        ''' Node2 or SettlXEL, because getN1vertex, getN2vertex, getWallLine and getMaxX otherwise
        ''' keep their first values.
        ''' </summary>
        Private Sub resetCache()
            cacheWallLength = -1
            cacheMaxX = -1
            cacheNode1 = Nothing
            cacheNode2 = Nothing
            cacheWallLine = Nothing
        End Sub

        Public Function WallWidth(ByRef MyW As Wall) As Double
            WallWidth = MyW.W

        End Function


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Copies the stage's settlement profile and rescales it for short walls. Distances are
        ''' made relative to the first profile point, and when the wall is shorter than its height,
        ''' both distances and DV are scaled by length / height. Example: height 10 and length 6
        ''' give ratio 0.6, so a point 15 from the wall moves to 9 and its DV drops to 60 %. Node1
        ''' and Node2 must already be set.
        ''' </summary>
        Public Sub SetFromStage(ByRef ST As Stage, ByRef MyN As Integer, ByRef Windex As Integer, ByRef DSindex As Integer, ByRef WPindex As Integer)

            If Not ST.SETTL_xy Is Nothing Then

                ' At least two profile points are needed; otherwise SettlXEL and DV are left as
                ' they were.
                Dim g1 = ST.SETTL_xy.GetUpperBound(0)
                If g1 > 0 Then

                    '## Settlement dips at ends

                    '#Updated to better stand the wall length
                    Dim H As Double = Math.Max(ST.WallTopActive - ST.WallBottomActive, 5)

                    ' H, the active wall height, is at least 5, so very shallow walls are scaled
                    ' down less.
                    Dim WLength As Double = Node_DistancePlan(Node1, Node2)

                    Dim MaxRatio As Double = Math.Min(WLength / H, 1)
                    Copy_Surface(ST.SETTL_xy, SettlXEL)
                    For j As Integer = 1 To g1
                        SettlXEL(j).X = Math.Abs(SettlXEL(0).X - SettlXEL(j).X) * MaxRatio
                    Next
                    ' Set last, because the loop above measures every distance from the original
                    ' first X.
                    SettlXEL(0).X = 0

                    Array_Copy(ST.SETTL_dv, Me.DV)

                    If MaxRatio < 1 Then
                        Array_Multiply(Me.DV, MaxRatio)

                    End If
                End If

            End If

        End Sub
        ''' <summary>
        ''' Fills the segment from a wall perimeter segment. It picks the design section and wall
        ''' index from the segment's own override or from the perimeter, follows one link to another
        ''' design section, and takes the wall width and node positions. It then loads the profile
        ''' of stage MyN1, clamped to the section's stage count.
        ''' </summary>
        Public Sub SetFromWall3Dsegment(ByRef SEG As MOD_WallPerimeters.WallSegment,
                                        ByRef WP As MOD_WallPerimeters.WallPerimeter,
                                        ByRef WPindex As Integer,
                                        ByRef NN As List(Of NODE),
                                        ByRef DS() As MOD_DesignSectionClass.DesignSection,
                                        ByRef MyN1 As Integer,
                                        ByRef WSEGindex As Integer)


            Dim WallDS As Integer
            Dim WallFORI As Integer

            If SEG.UseCustomDS Then
                WallDS = SEG.DSindex
                WallFORI = SEG.WallIndex
            Else
                WallDS = WP.DS_Index
                WallFORI = WP.W_Index
            End If

            ' Only one level of linking is followed.
            If DS(WallDS).LinkToDesignSection Then
                WallDS = DS(WallDS).LinkIndex

            End If
            WWidth = DS(WallDS).Staging(WallFORI).MyWall.W

            ' The nodes are copied before SetFromStage, which needs the wall length.
            Copy_node3D(NN(SEG.N1), Node1)
            Copy_node3D(NN(SEG.N2), Node2)

            Dim NP As Integer
            NP = Math.Min(MyN1, DS(WallDS).GetNumberOfStages)
            SetFromStage(DS(WallDS).Staging(WallFORI).S(NP), NP, WallFORI, WallDS, WPindex)

            Me.WallPerimeter = WPindex
            Me.WallIndex = WallFORI

            Me.WallSegIndex = WSEGindex
            Me.StageNo = NP

        End Sub


        ''' <summary>
        ''' Returns settlement 0 and isAffected False unless four tests pass: the point lies on the
        ''' settling side of the wall (perpendicular coordinate ≤ 0), its projection falls within
        ''' the wall length, the trim factor is not 0, and the stretched distance lies inside the
        ''' profile. Example: perpendicular -3.5 with trim factor 0.5 reads the profile at X 7. With
        ''' SettlXEL X 0, 5, 10, 20 and DV 0.01, 0.02, 0.015, 0, that gives 0.02 + 0.4 × (-0.005) =
        ''' 0.018 before fading.
        ''' </summary>
        Public Function getSettlementAtPoint(ByVal px As Double, ByVal py As Double) As SettlementFactors

            'Returns the settlement if exists

            getSettlementAtPoint.isAffected = False
            getSettlementAtPoint.settlement = 0

            'no Settlement calculated
            If Me.SettlXEL Is Nothing Then
                Return getSettlementAtPoint

            End If

            ' find local coordinates:
            '  1)a distance fracition of the wall length (from start node)
            '  2)a vertical coordinate. -ve values mean other side of the wall, positive value means same side

            Dim localCoords As calnotoCad.sVertexType = getLocalCoordinates(px, py)

            Dim horizontalDistance As Double = localCoords.y
            Dim perpendicularDistance As Double = localCoords.x

            'find the ratio to apply. return 0 or  1 for values left and right OF the starting and closing values
            '#Outside of limits
            If perpendicularDistance > 0 Then
                Return getSettlementAtPoint
            End If
            If horizontalDistance > getWallLength() Or horizontalDistance < 0 Then
                Return getSettlementAtPoint
            End If

            ' The trim factor is 0 exactly at the wall ends, which would make the division below
            ' infinite, so such points are rejected first.
            Dim trimFactor As Double = getTrimFactor(horizontalDistance)
            If trimFactor = 0 Then
                Return getSettlementAtPoint

            End If

            '## defines what percent of the start and end settlement point is carried over
            Dim fader As Double = getEdgeDistanceFactor(horizontalDistance)

            'the abs value is the array key
            Dim X As Double = Math.Abs(perpendicularDistance / trimFactor)

            ' Dividing by the trim factor stretches the distance near the wall ends, so the
            ' profile reaches less far from the wall there.
            If X > getMaxX() Then Return getSettlementAtPoint

            ' getInterpolationIndex returns Object, hence the CInt; -1 means the distance is not
            ' inside the profile.
            Dim interpolationIndex As Integer = CInt(getInterpolationIndex(X))
            If interpolationIndex < 0 Then Return getSettlementAtPoint
            ' The last-index case takes DV unscaled by fader, while the interpolated case
            ' multiplies by fader.
            Dim DVX As Double
            Dim DVY As Double = 0.0

            'return MaxV up to the end point interpolate between two last points. otherwise return 0
            If interpolationIndex = Me.SettlXEL.Length - 1 Then
                DVX = Me.DV(interpolationIndex)
            Else

                Dim pt1 As ModMain.Dpoint = Me.SettlXEL(interpolationIndex)
                Dim pt2 As ModMain.Dpoint = Me.SettlXEL(interpolationIndex + 1)

                DVX = fader * interpolateValue(X, pt1.X, pt2.X, Me.DV(interpolationIndex), Me.DV(interpolationIndex + 1))

            End If

            ' get settlement from point.
            getSettlementAtPoint.settlement = DVX
            getSettlementAtPoint.distAlongLine = horizontalDistance '# this is actually the local coords component
            getSettlementAtPoint.distFromLine = perpendicularDistance '# this is actually the local coords component
            getSettlementAtPoint.trimFactor = trimFactor
            getSettlementAtPoint.fadeFactor = fader
            getSettlementAtPoint.isAffected = True
            getSettlementAtPoint.affectedFromIndex = -1

            Return getSettlementAtPoint

        End Function

        ''' <summary>
        ''' Result of one segment at one point. affectedFromIndex, angleToWall and the wall indices
        ''' are left for callers such as ReturnSettlementValuesAtSurfacePoint to fill.
        ''' </summary>
        Public Structure SettlementFactors '#can save only the settlement
            Public settlement As Double
            Public distFromLine As Double
            Public distAlongLine As Double
            Public trimFactor As Double
            Public fadeFactor As Double
            Public isAffected As Boolean
            Public affectedFromIndex As Integer
            Public angleToWall As Double
            Public WallPerimeterIndex As Integer
            Public WallSegmentIndex As Integer

        End Structure

        ''' <summary>
        ''' Which side of the wall line the point lies on, as reported by pointOnWhichSide.
        ''' </summary>
        Public Function getSide(ByVal px As Double, ByVal py As Double) As Integer
            Dim AxisLine As calnotoCad.slineType = getWallLine()
            getSide = AxisLine.pointOnWhichSide(New calnotoCad.sVertexType(px, py, 0), 0)
        End Function

        ''' <summary>
        ''' Returns a vertex whose x is the signed perpendicular distance from the wall line (side
        ''' times distance) and whose y is the distance along the line from Node1 to the point's
        ''' projection. The along value is made negative when the projection lies beyond Node1 on
        ''' the side away from Node2, detected by d2 - d1 equalling the wall length. Example: wall
        ''' length 10 and a projection 3 behind Node1 give d1 3 and d2 13, so y is -3.
        ''' </summary>
        Public Function getLocalCoordinates(ByRef pnt As calnotoCad.sVertexType) As calnotoCad.sVertexType

            Dim Node1 As calnotoCad.sVertexType = getN1vertex()
            Dim Node2 As calnotoCad.sVertexType = getN2vertex()
            Dim AxisLine As calnotoCad.slineType = getWallLine()
            Dim proj As calnotoCad.sVertexType = pnt.projectOnLine(AxisLine)
            Dim dPerp As Double = pnt.distanceToVertex(proj)
            Dim d1 As Double = Node1.distanceToVertex(proj)
            Dim d2 As Double = Node2.distanceToVertex(proj)

            Dim ratio As Integer = 1
            'left deals with the problems from the perspective of wall 1st Node
            '#Same perspective
            'From Node1 to N2
            'here we want to choose a percentage from the left
            If Math.Abs(d2 - d1 - Me.getWallLength()) < 0.00001 Then
                ratio = -1
            End If

            Dim side As Integer = AxisLine.pointOnWhichSide(pnt, 0)
            Dim localCoord As New calnotoCad.sVertexType(side * dPerp, ratio * d1, 0)

            Return localCoord

        End Function
        Public Function getLocalCoordinates(ByRef nod As MOD_NodeClass.NODE) As calnotoCad.sVertexType
            Dim nvert As New calnotoCad.sVertexType(nod.X, nod.Y, 0)
            Return getLocalCoordinates(nvert)
        End Function

        Public Function getLocalCoordinates(ByVal px As Double, ByVal py As Double) As calnotoCad.sVertexType

            Dim nvert As New calnotoCad.sVertexType(px, py, 0)
            Return getLocalCoordinates(nvert)

        End Function

        ''' <summary>
        ''' Closed quadrilateral from the wall line to a copy offset by 1.1 times the profile
        ''' extent, on the side set by the sign passed to calcOffset.
        ''' </summary>
        Public Function getEnvelopePolyline() As calnotoCad.sPolylineType

            'returns an enclosing Polyline of the settlement area defined by the wall and essentials.

            '/// create a wall offset
            Dim AxisLine As calnotoCad.slineType = getWallLine()
            Dim offsetDist As Double = getMaxX() * 1.1
            Dim offsetLine As calnotoCad.slineType = AxisLine.calcOffset(offsetDist)

            Dim pLine As New calnotoCad.sPolylineType
            pLine.closed = True
            pLine.addVertex(AxisLine.vertex(0).clone())
            pLine.addVertex(offsetLine.vertex(0).clone())
            pLine.addVertex(offsetLine.vertex(1).clone())
            pLine.addVertex(AxisLine.vertex(1).clone())

            getEnvelopePolyline = pLine

        End Function


        ''' <summary>
        ''' Angle of the direction from the point to its foot on the wall line, converted from the
        ''' angle a returned by getAngleDeg as (90 - a) modulo 360. Example: 0 gives 90, 90 gives 0
        ''' and 180 gives 270.
        ''' </summary>
        Public Function getPointToWallAngle(ByRef MyX As Double, ByRef MyY As Double) As Double
            Dim ptp As New calnotoCad.sVertexType(MyX, MyY, 0)
            Dim AxisLine As calnotoCad.slineType = getWallLine()
            Dim projPoint As calnotoCad.sVertexType = ptp.projectOnLine(AxisLine)
            Dim line As calnotoCad.sPolar = ptp.ThemBproper(projPoint)
            getPointToWallAngle = (-(line.getAngleDeg - 90) + 360) Mod 360
        End Function

        ''' <summary>
        ''' Closed strip between the offsets -wallOffset and -1.1 × getMaxX from the wall line;
        ''' checkTrianglesPerimeter uses it to keep triangles.
        ''' </summary>
        Public Function getGridPerimeter(ByVal wallOffset As Double) As calnotoCad.sPolylineType

            Dim AxisLine As calnotoCad.slineType = getWallLine()
            Dim offsetDist As Double = getMaxX() * 1.1
            Dim offsetLine As calnotoCad.slineType = AxisLine.calcOffset(-wallOffset)
            Dim offsetLine2 As calnotoCad.slineType = AxisLine.calcOffset(-offsetDist)

            getGridPerimeter = New calnotoCad.sPolylineType
            getGridPerimeter.addVertex(offsetLine.vertex(0))
            getGridPerimeter.addVertex(offsetLine2.vertex(0))
            getGridPerimeter.addVertex(offsetLine2.vertex(1))
            getGridPerimeter.addVertex(offsetLine.vertex(1))

            getGridPerimeter.closed = True

        End Function

        ''' <summary>
        ''' Lays rows of points along the wall at spacing steps from Node1, each row running across
        ''' from wallOffset out to 1.1 times the profile extent. Both loops test at the end, so
        ''' every call gives at least one row with at least one point. Example: wall 10, spacing 2,
        ''' wallOffset 0.5 and extent 10 give rows at 0, 2, 4, 6 and 8 with offsets 0.5 to 10.5, 30
        ''' points in all.
        ''' </summary>
        Public Function generateRectangularGrid(ByVal spacing As Double, ByVal wallOffset As Double)

            ' A non-positive spacing falls back to 0.5 so that the loops advance.
            If spacing <= 0 Then spacing = 0.5
            Dim starter As New List(Of SettlementPoint)
            Dim AxisLine As calnotoCad.slineType = getWallLine()

            Dim offsetDist As Double = getMaxX() * 1.1

            Dim cursor As calnotoCad.sVertexType = AxisLine.vertex(0)

            Dim zero As New calnotoCad.sVertexType(Node1.X, Node1.Y, 0)
            Dim final As New calnotoCad.sVertexType(Node2.X, Node2.Y, 0)
            Dim line As calnotoCad.sPolar = zero.ThemBproper(final)
            Dim angleWall As Double = line.getAngleDeg()
            ' Rows run along angleWall - 90 degrees.
            Dim angleNormal As Double = angleWall - 90
            Dim Wallength As Double = line.distance

            Dim Stage_Length As Double = 0
            Dim Crr_width As Double = wallOffset
            Do
                Dim cursor2 As calnotoCad.sVertexType = cursor.themA_deg(angleWall, Stage_Length)
                Do
                    Dim ptp As calnotoCad.sVertexType = cursor2.themA_deg(angleNormal, Crr_width)
                    Dim st As New SettlementPoint With {.x = ptp.x, .y = ptp.y}
                    starter.Add(st)
                    Crr_width = Crr_width + spacing
                Loop While Crr_width < offsetDist
                Stage_Length = Stage_Length + spacing

                Crr_width = wallOffset
            Loop While Stage_Length < Wallength

            Return starter

        End Function

        ''' <summary>
        ''' Linear interpolation of the value at X between (d1, v1) and (d2, v2); coincident d1 and
        ''' d2 return the mean of the two values. Example: X 7 between (5, 0.02) and (10, 0.015)
        ''' gives 0.018.
        ''' </summary>
        Private Function interpolateValue(ByVal X As Double, ByVal d1 As Double, ByVal d2 As Double, ByVal v1 As Double, ByVal v2 As Double) As Double

            '1) get Len ratio (0 if at start 1 if at end, 0.5 if in the middle)
            Dim d As Double = d2 - d1 'dist of points
            Dim V As Double = v2 - v1 'dif of values
            Dim X1 As Double = X - d1 'current offset

            If d = 0 Then Return (v2 + v1) / 2

            '3)return new value
            Return v1 + ((X1 / d) * V)

        End Function

        ''' <summary>
        ''' Ramps from 0 to 1 over the first ls of the wall and from 1 to 0 over the last le, where
        ''' both are fractions of the profile extent, not of the wall length; off the wall it is 0.
        ''' Example: extent 30 and factor 0.33 give ls 9.9, so L 4.95 gives 0.5.
        ''' </summary>
        Private Function getTrimFactor(ByVal L As Double) As Double

            Dim Lw As Double = getWallLength()
            Dim xmax As Double = getMaxX()
            Dim ls As Double = xmax * Me.TrimDistanceFactorStart
            Dim le As Double = xmax * Me.TrimDistanceFactorEnd

            '1) if not (0 <= L <= lw) return 0
            If L < 0 Or L > Lw Then Return 0

            '2)else find which quarter it is in. return appropriate value.
            If L < ls Then
                '1,2 determine if start or end quarter
                'wall starts with starting percentage
                Dim trim = interpolateValue(L, 0, ls, 0, 1)
                Return trim
            ElseIf L > (Lw - le) Then
                Dim trim = interpolateValue(L, Lw - le, Lw, 1, 0)
                Return trim
            Else
                '1.3 otherwise return full percentage.
                Return 1
            End If

        End Function

        ''' <summary>
        ''' Same ramp shape as getTrimFactor, but over fractions of the wall length. Example: length
        ''' 20 and factor 0.15 give 3, so both L 1.5 and L 18.5 give 0.5.
        ''' </summary>
        Private Function getEdgeDistanceFactor(ByVal L As Double) As Double
            'provides a factor between 1 and 0 for the limits of the wall
            '1) if not (0 <= L <= lw) return 0
            '2) else find which tenth of its length it is in.
            '   2.1 if in even number of tenths return betwwen 0-1
            '   2.2 if in odd number of tenths return full percentage (1)

            Dim Lw As Double = getWallLength()
            Dim MaxD As Double = Lw * Me.EdgeDistanceFactorStart
            Dim MinD As Double = Lw * Me.EdgeDistanceFactorEnd

            If L < 0 Or L > Lw Then Return 0
            If L < MaxD Then
                '3)   if in outer tenth- which quarter it is in.

                '1,2 determine if start or end quarter
                Dim fact As Double = interpolateValue(L, 0, MaxD, 0, 1)
                Return fact

            ElseIf L > (Lw - MinD) Then
                Dim fact As Double = interpolateValue(L, Lw - MinD, Lw, 1, 0)
                Return fact

            Else
                Return 1
            End If

        End Function

        ''' <summary>
        ''' Overwritten on every call, because getWallLength always recomputes from the nodes.
        ''' </summary>
        Private cacheWallLength As Double = -1
        Private Function getWallLength() As Double
            cacheWallLength = Math.Sqrt((Node1.X - Node2.X) ^ 2 + (Node1.Y - Node2.Y) ^ 2)
            Return cacheWallLength
        End Function

        Private cacheMaxX As Double = -1
        ''' <summary>
        ''' Largest profile distance, never below 0, cached after the first call; returns -1 while
        ''' SettlXEL is Nothing.
        ''' </summary>
        Public Function getMaxX() As Double
            If SettlXEL Is Nothing Then Return -1
            If cacheMaxX >= 0 Then Return cacheMaxX

            Dim vMax As Double = 0
            For Each Dx In SettlXEL
                vMax = Math.Max(vMax, Dx.X)
            Next
            cacheMaxX = vMax

            Return cacheMaxX
        End Function

        Private cacheNode1 As calnotoCad.sVertexType
        Private cacheNode2 As calnotoCad.sVertexType
        ''' <summary>
        ''' Built once from Node1, so later node changes need resetCache.
        ''' </summary>
        Private Function getN1vertex() As calnotoCad.sVertexType
            If cacheNode1 Is Nothing Then
                cacheNode1 = New calnotoCad.sVertexType(Node1.X, Node1.Y, 0)
            End If
            Return cacheNode1
        End Function

        Private Function getN2vertex() As calnotoCad.sVertexType
            If cacheNode2 Is Nothing Then
                cacheNode2 = New calnotoCad.sVertexType(Node2.X, Node2.Y, 0)
            End If
            Return cacheNode2
        End Function


        Private cacheWallLine As calnotoCad.slineType
        ''' <summary>
        ''' Built once from the node positions and shared by every geometric query on this segment.
        ''' </summary>
        Public Function getWallLine() As calnotoCad.slineType
            If cacheWallLine Is Nothing Then
                cacheWallLine = New calnotoCad.slineType(Node1.X, Node1.Y, Node2.X, Node2.Y, "0", "ByLayer")
            End If
            Return cacheWallLine
        End Function

        ''' <summary>
        ''' Index of the profile point at or just below X, that is, the entry before the first X(i)
        ''' greater than X. Returns 0 when X is below the first profile point, and -1 for negative X
        ''' or for X at or beyond the last point. Example: profile X 0, 5, 10, 20 and X 7 give 1.
        ''' </summary>
        Private Function getInterpolationIndex(ByVal X As Double)
            'returns a valid value is the value is within the threshold. considers closest index on the negative side of the array
            If X < 0 Then Return -1
            For i = 0 To SettlXEL.Length - 1
                If X < SettlXEL(i).X Then
                    If i > 0 Then Return i - 1
                    Return 0
                End If
            Next
            Return -1
        End Function

    End Class

End Module
End Namespace
