' Models a road network for a project and derives routes and subway alignments from it. Road
' polylines come from DXF model-space entities, are reprojected through EPSG 4326 into local
' project coordinates, and are stored in CadMapperRoads.Roads. FindCrossSections then fills
' RoadInterSectionList, whose RoadsIndicator entries are positions in Roads, so Roads must keep
' its order once intersections exist. The route methods treat intersection positions as graph
' nodes, linked when two intersections share a road index, and turn index routes into point lists
' by walking road vertices between intersection centers. CadMapperStationCalculation builds a
' graph of station candidates in nested indexStations, indexConnections and endindexes records
' from those routes, chains stations through it and adds SubwayAlignment objects to the project,
' while roads and intersections persist to an XML file named after the project path plus
' ".DEEPROADS".
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_CadMapperRoads
#Region "Classes"
    ''' <summary>
    ''' Owns the roads, their detected intersections and an alignment list. Positions matter here:
    ''' an intersection's RoadsIndicator holds indices into Roads, and route lists hold indices into
    ''' RoadInterSectionList. Removing or reordering items in either list therefore breaks every
    ''' stored reference to the items after them.
    ''' </summary>
    Public Class CadMapperRoads
        Public Name As String
        Public GoogleID As String
        ''' <summary>
        ''' Shared, so one value serves every instance. ReadXML assigns it while loading, which
        ''' changes it for all CadMapperRoads objects at once, and SaveToXML writes that single
        ''' shared value into each file.
        ''' </summary>
        Public Shared Draw As Boolean = True
        Public BaseEL As Double = 0
        Public Roads As New List(Of Road)
        Public RoadInterSectionList As New List(Of RoadInterSection)
        ''' <summary>
        ''' Moved and scaled together with roads and intersections by Move and Scale, but SaveToXML
        ''' does not write it, so it does not survive a save and reload.
        ''' </summary>
        Public alignment As New List(Of Road)
        ''' <summary>
        ''' Output of getallroadsaslines, which only appends here; a second call adds the roads
        ''' again unless the list is emptied first.
        ''' </summary>
        Public CompleteRoads As New List(Of Road)
        ''' <summary>
        ''' Joins road polylines whose ends touch and continue in nearly the same direction. For
        ''' each ordered pair (i, j), the four end pairings are tried in a fixed order and only the
        ''' first within 2 units is tested with AngleCalc. An accepted joint is stored as [i, j, end
        ''' flag, 0], and each road keeps at most one joint at its start and one at its end, from
        ''' the first j that qualifies. Every road needs at least two points, since the second and
        ''' second-to-last points are read.
        ''' </summary>
        Sub getallroadsaslines()
            Dim CrossRoadList As New List(Of Road)
            ' roadpassed1(i) and roadpassed2(i) become 1 once road i has an accepted joint at its
            ' first or last point respectively; both lists get one entry per road at the top of
            ' the outer loop.
            Dim roadpassed1, roadpassed2 As New List(Of Integer)
            Dim notallowedconnection As New List(Of List(Of Integer))
            For i = 0 To roads.Count - 1
                roadpassed1.Add(0)
                roadpassed2.Add(0)
                For j = 0 To roads.Count - 1
                    If i <> j Then
                        Dim connectionIjallowed As New List(Of Integer)

                        'if connection between the start of a to the start of b(attendione rodes are transfered
                        'to el 0 pripoint with valuefrom topoint so
                        If Node_Distance(roads(i).RoadPoints(0), roads(j).RoadPoints(0)) < 1 * 2 Then
                            Dim angle_is_const_or_var As Boolean
                            ' Points are passed in path order: the inner neighbour of i's touching
                            ' end, that end, j's touching end, then j's inner neighbour. AngleCalc
                            ' therefore sees the chain A1→A2→B1→B2 across the joint.
                            angle_is_const_or_var = AngleCalc(roads(i).RoadPoints(1), roads(i).RoadPoints(0), roads(j).RoadPoints(0), roads(j).RoadPoints(1))
                            If angle_is_const_or_var = True Then
                                ' The last element is road i's own flag, because the entries for i
                                ' were just added and no later road has entries yet. Testing it
                                ' keeps only the first qualifying j for this end.
                                If roadpassed1(roadpassed1.Count - 1) = 0 Then
                                    connectionIjallowed.Add(i)
                                    connectionIjallowed.Add(j)
                                    ' The third value is 0 when the joint is at road i's first
                                    ' point and 1 when it is at its last point; the fourth value
                                    ' is 0 in every branch. getroadfromlists reads the third value
                                    ' to decide the copy direction.
                                    connectionIjallowed.Add(0)
                                    connectionIjallowed.Add(0)
                                    notallowedconnection.Add(connectionIjallowed)
                                    roadpassed1(roadpassed1.Count - 1) = 1
                                End If

                            End If

                        ElseIf Node_Distance(roads(i).RoadPoints(0), roads(j).RoadPoints(roads(j).RoadPoints.Count - 1)) < 1 * 2 Then
                            Dim angle_is_const_or_var As Boolean
                            angle_is_const_or_var = AngleCalc(roads(i).RoadPoints(1), roads(i).RoadPoints(0), roads(j).RoadPoints(roads(j).RoadPoints.Count - 1), roads(j).RoadPoints(roads(j).RoadPoints.Count - 2))
                            If angle_is_const_or_var = True Then
                                If roadpassed1(roadpassed1.Count - 1) = 0 Then
                                    connectionIjallowed.Add(i)
                                    connectionIjallowed.Add(j)
                                    connectionIjallowed.Add(0)
                                    connectionIjallowed.Add(0)
                                    notallowedconnection.Add(connectionIjallowed)
                                    roadpassed1(roadpassed1.Count - 1) = 1
                                End If

                            End If
                        ElseIf Node_Distance(roads(i).RoadPoints(roads(i).RoadPoints.Count - 1), roads(j).RoadPoints(0)) < 1 * 2 Then
                            Dim angle_is_const_or_var As Boolean
                            angle_is_const_or_var = AngleCalc(roads(i).RoadPoints(roads(i).RoadPoints.Count - 2), roads(i).RoadPoints(roads(i).RoadPoints.Count - 1), roads(j).RoadPoints(0), roads(j).RoadPoints(1))
                            If angle_is_const_or_var = True Then
                                If roadpassed2(roadpassed2.Count - 1) = 0 Then
                                    connectionIjallowed.Add(i)
                                    connectionIjallowed.Add(j)
                                    connectionIjallowed.Add(1)
                                    connectionIjallowed.Add(0)
                                    notallowedconnection.Add(connectionIjallowed)
                                    roadpassed2(roadpassed2.Count - 1) = 1
                                End If

                            End If
                        ElseIf Node_Distance(roads(i).RoadPoints(roads(i).RoadPoints.Count - 1), roads(j).RoadPoints(roads(j).RoadPoints.Count - 1)) < 1 * 2 Then
                            Dim angle_is_const_or_var As Boolean
                            angle_is_const_or_var = AngleCalc(roads(i).RoadPoints(roads(i).RoadPoints.Count - 2), roads(i).RoadPoints(roads(i).RoadPoints.Count - 1), roads(j).RoadPoints(roads(j).RoadPoints.Count - 1), roads(j).RoadPoints(roads(j).RoadPoints.Count - 2))
                            If angle_is_const_or_var = True Then
                                If roadpassed2(roadpassed2.Count - 1) = 0 Then
                                    connectionIjallowed.Add(i)
                                    connectionIjallowed.Add(j)
                                    connectionIjallowed.Add(1)
                                    connectionIjallowed.Add(0)
                                    notallowedconnection.Add(connectionIjallowed)
                                    roadpassed2(roadpassed2.Count - 1) = 1
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            ' Roads with no accepted joint at either end are taken unchanged.
            For i = 0 To roadpassed2.Count - 1
                If roadpassed2(i) = 0 And roadpassed1(i) = 0 Then
                    CompleteRoads.Add(roads(i))
                End If
            Next

            ' A road with exactly one joined end is the free end of a chain, so the chain is built
            ' starting from it. Roads joined at both ends are not started here and contribute
            ' points only through a chain that reaches them. The starting angle is the direction
            ' from the road's first point to its last.
            For i = 0 To roadpassed1.Count - 1
                If roadpassed1(i) > 0 And roadpassed2(i) = 0 Then
                    ' The same call serves both one-ended cases, because getroadfromlists finds
                    ' the stored joint from Index itself. Passing -1 as pastindex means no road is
                    ' excluded at the first step.
                    CompleteRoads.Add(getroadfromlists(roads(i), i, -1, notallowedconnection, FindAnglefromX(roads(i).RoadPoints(0), roads(i).RoadPoints(roads(i).RoadPoints.Count - 1))))

                ElseIf roadpassed2(i) > 0 And roadpassed1(i) = 0 Then
                    CompleteRoads.Add(getroadfromlists(roads(i), i, -1, notallowedconnection, FindAnglefromX(roads(i).RoadPoints(0), roads(i).RoadPoints(roads(i).RoadPoints.Count - 1))))
                End If
            Next

        End Sub
        ''' <summary>
        ''' Recursively builds one polyline by following stored joints from road Index, never
        ''' stepping straight back to pastindex. For each joint owned by Index, the input road's
        ''' points are copied with its joined end last. The next road's chain is then built by the
        ''' recursive call and appended, with AppendRoadPoints orienting it. startingangle is ByRef
        ''' all the way down, so once any level sets it to -500, every caller up the stack stops
        ''' following joints; with no usable joint the input road comes back unchanged.
        ''' </summary>
        Public Function getroadfromlists(ByRef Inputroad As Road, ByRef Index As Integer, ByRef pastindex As Integer, ByRef notallowedconnection As List(Of List(Of Integer)), ByRef startingangle As Double)
            Dim endroad As New Road
            Dim roadfound As Boolean = False

            For Each connectionij In notallowedconnection
                ' Three conditions must hold: the joint starts at this road, it does not lead back
                ' to the road just left, and the direction check has not already tripped somewhere
                ' in the chain.
                If connectionij(0) = Index And Not connectionij(1) = pastindex And Not startingangle = -500 Then
                    roadfound = True
                    ' Flag 0 means the joint is at the input road's first point. The points are
                    ' therefore copied in reverse, from the second-to-last down to index 0, ending
                    ' at the joint; the original last point is left out.
                    If connectionij(2) = 0 Then
                        endroad.BaseEL = Inputroad.BaseEL
                        endroad.Draw = Inputroad.Draw
                        endroad.RoadType = Inputroad.RoadType
                        endroad.Width = Inputroad.Width
                        For i = 1 To Inputroad.RoadPoints.Count - 1
                            endroad.RoadPoints.Add(Inputroad.RoadPoints(Inputroad.RoadPoints.Count - 1 - i))
                        Next
                        If endroad.RoadPoints.Count > 0 Then
                            Dim anglepast As Double = FindAnglefromX(endroad.RoadPoints(0), endroad.RoadPoints(endroad.RoadPoints.Count - 1))
                            ' Both angles are folded into 0..π by absolute value and Mod, and the
                            ' chain is cut when the new piece's folded angle exceeds the starting
                            ' one by more than 2 degrees. Example: a start of 30° and a piece at
                            ' 33° give 33 > 32, so startingangle becomes -500, while a piece at
                            ' 25° leaves it unchanged. The recursive call just below then finds no
                            ' usable joint and returns the next road whole.
                            If (Math.Abs(anglepast) Mod Math.PI) > (Math.Abs(startingangle) Mod Math.PI + 2 * Math.PI / 180) Then
                                startingangle = -500
                            End If
                        End If
                        AppendRoadPoints(endroad, getroadfromlists(Roads(connectionij(1)), connectionij(1), connectionij(0), notallowedconnection, startingangle))
                    Else
                        endroad.BaseEL = Inputroad.BaseEL
                        endroad.Draw = Inputroad.Draw
                        endroad.RoadType = Inputroad.RoadType
                        endroad.Width = Inputroad.Width
                        For i = 1 To Inputroad.RoadPoints.Count - 1
                            endroad.RoadPoints.Add(Inputroad.RoadPoints(i))
                        Next
                        If endroad.RoadPoints.Count > 0 Then
                            Dim anglepast As Double = FindAnglefromX(endroad.RoadPoints(0), endroad.RoadPoints(endroad.RoadPoints.Count - 1))
                            If (Math.Abs(anglepast) Mod Math.PI) > (Math.Abs(startingangle) Mod Math.PI + 2 * Math.PI / 180) Then
                                startingangle = -500
                            End If
                        End If
                        AppendRoadPoints(endroad, getroadfromlists(Roads(connectionij(1)), connectionij(1), connectionij(0), notallowedconnection, startingangle))
                    End If
                End If
            Next
            If roadfound = True Then
                Return endroad
            Else
                Return Inputroad
            End If

        End Function
        ''' <summary>
        ''' Appends nextroad's points to target, flipping them when nextroad's last point is nearer
        ''' to target's current end than its first point is. Example: target ends at (0,0) and
        ''' nextroad runs (5,0),(1,0); the distances are 1 to the last point and 5 to the first, so
        ''' (1,0),(5,0) is appended. Points are not merged, so both end points at a joint remain.
        ''' </summary>
        Private Sub AppendRoadPoints(ByVal target As Road, ByVal nextroad As Road)
            If nextroad.RoadPoints.Count = 0 Then Exit Sub
            ' The points go into a new list so that Reverse does not reorder nextroad's own list,
            ' which can be a road in Roads when the recursive call returned it unchanged.
            Dim points As New List(Of NODE)(nextroad.RoadPoints)
            If target.RoadPoints.Count > 0 AndAlso Node_Distance(target.RoadPoints(target.RoadPoints.Count - 1), points(points.Count - 1)) < Node_Distance(target.RoadPoints(target.RoadPoints.Count - 1), points(0)) Then
                points.Reverse()
            End If
            target.RoadPoints.AddRange(points)
        End Sub

        ''' <summary>
        ''' Decides whether two road pieces continue each other across a joint. The test passes when
        ''' the directions of A1→A2 and B1→B2 match within 2 degrees, folded so that opposite
        ''' directions also match. It also passes when the two angles FindAngle_From3Points returns
        ''' at A2 and at B1 match within 2 degrees; either test alone is enough.
        ''' </summary>
        Public Shared Function AngleCalc(ByRef nodeA1 As NODE, ByRef nodeA2 As NODE, ByRef nodeB1 As NODE, ByRef nodeB2 As NODE) As Boolean
            Dim angle1 = FindAngle_From3Points(nodeA1, nodeA2, nodeB1)
            Dim angle2 = FindAngle_From3Points(nodeA2, nodeB1, nodeB2)
            Dim angleX1 As Double = FindAnglefromX(nodeA1, nodeA2)
            Dim angleX2 As Double = FindAnglefromX(nodeB1, nodeB2)
            If compareangles(angleX1, angleX2, 2) = True Or compareangles(angle1, angle2, 2) = True Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Tests whether two angles in radians describe the same line direction, regardless of
        ''' which way along the line each points; tolerance is given in degrees.
        ''' </summary>
        Public Shared Function compareangles(ByRef angle1 As Double, ByRef angle2 As Double, Optional tolerance As Double = 2) As Boolean
            Dim angle1_1 As Double = ((angle1 Mod Math.PI) + Math.PI) Mod Math.PI          'converting angle to correct angle between few angles that have compatible angles but different iteration.
            Dim angle2_2 As Double = ((angle2 Mod Math.PI) + Math.PI) Mod Math.PI          'converting angle to correct angle between few angles that have compatible angles but different iteration.
            ' Mod keeps the sign of the dividend, so π is added and Mod applied again to bring both
            ' angles into 0..π. -10° then becomes 170° and matches 170°, and angles on either side
            ' of 0 and π are compared across that boundary.
            Dim modAngle As Double = Math.Abs(angle1_1 - angle2_2)
            ' Example: 1° and 179° differ by 178° here, and the Min reduces that to 2°, which
            ' passes the default 2-degree tolerance.
            modAngle = Math.Min(modAngle, Math.PI - modAngle)
            If modAngle <= tolerance * Math.PI / 180 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Multiplies the X and Y of every road point and every intersection center by U.L,
        ''' optionally rounding them to U.rL decimal places. Each node is replaced by a new
        ''' NODE(False) holding only the scaled X and Y, so Z is not carried over, and
        ''' InterSectionPoints are left untouched. Example: U.L = 2 turns (1.25, 3) into (2.5, 6).
        ''' </summary>
        Public Sub ModifyUnitsCadMapper(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            For i = 0 To Roads.Count - 1
                For j = 0 To Roads(i).RoadPoints.Count - 1
                    Dim pvert As New NODE(False)
                    pvert.X = Roads(i).RoadPoints(j).X * U.L
                    pvert.Y = Roads(i).RoadPoints(j).Y * U.L
                    Roads(i).RoadPoints(j) = pvert
                    If DoRound Then
                        Dim pvert2 As New NODE(False)
                        pvert2.X = Math.Round(pvert.X, U.rL)
                        pvert2.Y = Math.Round(pvert.Y, U.rL)
                        Roads(i).RoadPoints(j) = pvert2
                    End If
                Next
            Next
            For i = 0 To RoadInterSectionList.Count - 1

                Dim pvert As New NODE(False)
                pvert.X = RoadInterSectionList(i).center.X * U.L
                pvert.Y = RoadInterSectionList(i).center.Y * U.L
                RoadInterSectionList(i).center = pvert
                If DoRound Then
                    Dim pvert2 As New NODE(False)
                    pvert2.X = Math.Round(pvert.X, U.rL)
                    pvert2.Y = Math.Round(pvert.Y, U.rL)
                    RoadInterSectionList(i).center = pvert2
                End If
            Next
        End Sub
        ''' <summary>
        ''' Picks a length factor from MyI.UnitSystem: 0.3048 for 1 and 3.28084 for 2, while any
        ''' other value leaves the data as it is. The two factors are reciprocals (0.3048 × 3.28084
        ''' ≈ 1), so the two settings convert in opposite directions. Rounding is requested with
        ''' True whatever DoRound holds, at the U.rL that New UnitConversion provides.
        ''' </summary>
        Public Sub ModifyUnitsCadMapperRead(ByRef MyI As ProjectInformation, ByRef DoRound As Boolean)
            Dim U As New UnitConversion
            Dim b As Boolean = False
            Select Case MyI.UnitSystem
                Case 1
                    U.L = 0.3048
                    b = True
                Case 2
                    U.L = 3.28084
                    b = True

            End Select
            If b = True Then ModifyUnitsCadMapper(U, True)
        End Sub

        ''' <summary>
        ''' Writes roads and intersections to filedirectory + ".DEEPROADS", but only when at least
        ''' one intersection exists; roads alone are not saved. With asktosave the user gets a
        ''' Yes/No box that defaults to No; otherwise the answer is treated as Yes.
        ''' </summary>
        Public Sub StartSaveToXML(ByRef filedirectory As String, Optional asktosave As Boolean = False)
            If RoadInterSectionList.Count > 0 Then
                Dim answer As Integer
                If asktosave = True Then
                    answer = MsgBox("There are data stored for road and intersections. Would you like to save those data?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Save Road Data")
                Else
                    answer = vbYes
                End If

                If answer = vbYes Then

                    ' Any old file is deleted first. A failure here, such as the file not
                    ' existing, is swallowed so that the save continues.
                    Try
                        My.Computer.FileSystem.DeleteFile(filedirectory + ".DEEPROADS")
                    Catch ex As Exception
                        '  File Do Not Exist
                    End Try

                    ' SaveToXML closes this writer when it finishes.
                    Dim wn As New XmlTextWriter(filedirectory + ".DEEPROADS", System.Text.Encoding.UTF8)

                    SaveToXML(wn)
                Else
                    'canceled by user
                End If
            End If

        End Sub
        ''' <summary>
        ''' Writes the layout that ReadXML reads back: a root CadMapperRoads element holding Name,
        ''' GoogleID, BaseEL and Draw, then one Road element per road in list order, then one
        ''' RoadInterSection per intersection. Roads must be written in order because the
        ''' intersections' RoadsIndicator values refer to these positions. BaseEL and Draw reach
        ''' WriteElementString through implicit conversion to String, and ReadXML converts them back
        ''' implicitly.
        ''' </summary>
        Public Sub SaveToXML(ByRef wn As XmlTextWriter)
            wn.WriteStartDocument(True)
            wn.WriteStartElement("CadMapperRoads")
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("GoogleID", GoogleID)
            wn.WriteElementString("BaseEL", BaseEL)
            wn.WriteElementString("Draw", Draw)
            For Each Gridline In Roads
                Gridline.SaveToXML(wn)
            Next
            For Each Gridline In RoadInterSectionList
                Gridline.SaveToXML(wn)
            Next
            wn.WriteEndElement()
            wn.Close()
        End Sub
        ''' <summary>
        ''' Looks for a saved road file next to filedirectory and loads it. It returns a new, empty
        ''' CadMapperRoads when no file matches or the user declines, and the current instance is
        ''' not changed. Example: "C:\p\job" gives the folder "C:\p" and the expected file
        ''' "C:\p\job.DEEPROADS".
        ''' </summary>
        Public Function StartReadXML(ByRef filedirectory As String, Optional asktoread As Boolean = False)
            Dim CadMapperRoads As New CadMapperRoads
            Dim findlastslashindex As Integer = 0
            ' Records the position of the last back or forward slash; the text before it is the
            ' folder to list.
            For i = 0 To filedirectory.Length - 1
                If filedirectory(i) = "\" Or filedirectory(i) = "/" Then
                    findlastslashindex = i
                End If
            Next
            Dim filePaths() As String = IO.Directory.GetFiles(filedirectory.Substring(0, findlastslashindex))
            For Each filename In filePaths
                ' An exact, case-sensitive string comparison against the full paths that GetFiles
                ' returns.
                If filename = filedirectory + ".DEEPROADS" Then
                    Dim readdata As Integer
                    If asktoread = True Then
                        readdata = MsgBox("There are data available for road and intersections. Would you like to load data?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Load Road Data")
                    Else
                        readdata = vbYes
                    End If
                    If readdata = vbYes Then
                        CadMapperRoads = ReadXML(filedirectory + ".DEEPROADS")


                    Else
                        'canceled by user
                    End If
                End If
            Next

            Return CadMapperRoads


        End Function
        ''' <summary>
        ''' Builds a new CadMapperRoads from the file's root element. Road and RoadInterSection
        ''' elements are appended in document order, which restores the Roads positions that
        ''' RoadsIndicator refers to. Numeric fields are set from element text by implicit
        ''' conversion, and the Draw assignment sets the Shared field for every instance.
        ''' </summary>
        Public Function ReadXML(ByRef filedirectory As String)
            Dim CadMapperRoads As New CadMapperRoads
            Dim Fi As String = filedirectory

            Dim MyI As XmlNodeList
            MyI = ReturnXmlNodeList(filedirectory, "/CadMapperRoads")

            For Each Node As XmlNode In MyI
                If Node.LocalName = "CadMapperRoads" Then
                    For Each NodeAA As XmlNode In Node
                        Select Case NodeAA.LocalName

                            Case "Name"
                                CadMapperRoads.Name = NodeAA.InnerText
                            Case "GoogleID"
                                CadMapperRoads.GoogleID = NodeAA.InnerText
                            Case "BaseEL"
                                CadMapperRoads.BaseEL = NodeAA.InnerText

                            Case "Draw"
                                CadMapperRoads.Draw = NodeAA.InnerText
                            Case "Road"
                                Dim Road As New Road
                                Road.ReadXML(NodeAA.ChildNodes)
                                CadMapperRoads.Roads.Add(Road)
                            Case "RoadInterSection"
                                Dim RoadInterSection As New RoadInterSection
                                RoadInterSection.ReadXML(NodeAA.ChildNodes)
                                CadMapperRoads.RoadInterSectionList.Add(RoadInterSection)
                        End Select
                    Next

                End If
            Next
            Return CadMapperRoads
        End Function
        ''' <summary>
        ''' Finds a chain of intersection indices from the intersections at CenterA to those at
        ''' CenterB by growing paths from both sides at once. Each side starts as a single path
        ''' holding the distinct intersections that GetIntersectionFromROad gives for its roads.
        ''' Every round first looks for any index shared by an A path and a B path; if there is
        ''' none, each path's last intersection is expanded with GetNextIntersection. The loop runs
        ''' whileEndIteration + 1 rounds, 7 by default, and returns Nothing when no shared index
        ''' turns up.
        ''' </summary>
        Public Function getroutesfromstationtostatiojn(ByRef RoadIndexA As List(Of Integer), ByRef RoadIndexB As List(Of Integer), ByRef CenterA As Node3D, ByRef CenterB As Node3D, Optional whileEndIteration As Integer = 6)
            Dim counter As Integer = 0
            Dim teststop As Boolean = False
            Dim teststop2 As Boolean = False
            Dim fromAtoBlists As New List(Of List(Of Integer))
            Dim CurrentListConectionint As New List(Of Integer)
            Dim fromAtoBlistA As New List(Of List(Of Integer))
            Dim ConnectionAIntersectionList As New List(Of Integer)
            Dim ConnectionBIntersectionList As New List(Of Integer)
            Dim ConnectionB As New List(Of Integer)
            Dim ConnectionA As New List(Of Integer)
            ' Collects the start intersections without duplicates. GetIntersectionFromROad gives
            ' -1 for a road with no intersection centered exactly on CenterA, and that value is
            ' kept like any other.
            For indexA = 0 To RoadIndexA.Count - 1
                Dim Connectionnint As Integer = GetIntersectionFromROad(RoadIndexA(indexA), CenterA)
                Dim CanAdd As Boolean = True
                If ConnectionA.Count > 0 Then
                    For CalculatedConnectionA = 0 To ConnectionA.Count - 1
                        If ConnectionA(CalculatedConnectionA) = Connectionnint Then
                            CanAdd = False
                        End If
                    Next


                End If
                If CanAdd = True Then ConnectionA.Add(Connectionnint)

            Next
            For indexB = 0 To RoadIndexB.Count - 1
                Dim Connectionnint As Integer = GetIntersectionFromROad(RoadIndexB(indexB), CenterB)
                Dim CanAdd As Boolean = True
                If ConnectionB.Count > 0 Then
                    For CalculatedConnectionA = 0 To ConnectionB.Count - 1
                        If ConnectionB(CalculatedConnectionA) = Connectionnint Then
                            CanAdd = False
                        End If
                    Next


                End If
                If CanAdd = True Then ConnectionB.Add(Connectionnint)

            Next

            ' Both sides need at least one start intersection; otherwise the search is skipped and
            ' Nothing is returned.
            If ConnectionA.Count > 0 And ConnectionB.Count > 0 Then
                fromAtoBlists.Add(ConnectionA)
                fromAtoBlistA.Add(ConnectionB)
                ' counter runs from 0 to whileEndIteration inclusive. The match test sits at the
                ' top of each round, before that round's expansion.
                While counter <= whileEndIteration

                    For i = 0 To fromAtoBlists.Count - 1
                        For j = 0 To fromAtoBlistA.Count - 1
                            For k = 0 To fromAtoBlists(i).Count - 1
                                For l = 0 To fromAtoBlistA(j).Count - 1
                                    ' A shared index joins the two searches: the A path is taken
                                    ' up to it, then the part of the B path before it is added in
                                    ' reverse. Example: A path [3,7,9] and B path [12,9] meet at 9
                                    ' (k = 2, l = 1), giving [3,7,9,12]. The GoTo leaves all four
                                    ' loops at once.
                                    If fromAtoBlists(i)(k) = fromAtoBlistA(j)(l) Then

                                        'connection found
                                        For m = 0 To k Step 1
                                            CurrentListConectionint.Add(fromAtoBlists(i)(m))

                                        Next
                                        For m = 1 To l Step 1
                                            CurrentListConectionint.Add(fromAtoBlistA(j)(l - m))
                                        Next
                                        GoTo roadsfromATOB
                                    End If
                                Next
                            Next
                        Next
                    Next
                    ' Expands the A side. For each path, one candidate is prepared per neighbour
                    ' of its last intersection; a neighbour already in the path leaves its
                    ' candidate as the unextended path, and any other gets a copy with the
                    ' neighbour appended. When the number of matches equals the number of
                    ' neighbours, the path is added once more. Paths whose last intersection has
                    ' no neighbours are not carried over.
                    If teststop = False Then
                        Dim CadMapperRoadsConnectionList As New List(Of List(Of Integer))
                        For j = 0 To fromAtoBlists.Count - 1

                            Dim theRoad As List(Of Integer) = fromAtoBlists(j)
                            If theRoad.Count > 0 Then
                                Dim Connectionnint As Integer = 0
                                Dim connectionList As New List(Of List(Of Integer))
                                Dim CanAdd As New List(Of Boolean)
                                ConnectionBIntersectionList = GetNextIntersection(theRoad(theRoad.Count - 1))
                                If ConnectionBIntersectionList.Count > 0 Then

                                    Dim connectionIndex As New List(Of Integer)

                                    For k = 0 To ConnectionBIntersectionList.Count - 1
                                        ' Every slot starts as a reference to the same path
                                        ' object. A slot is replaced only for a new neighbour, and
                                        ' then with a copy, so the shared path itself is not
                                        ' modified.
                                        connectionList.Add(theRoad)
                                        CanAdd.Add(True)
                                    Next
                                    For k = 0 To ConnectionBIntersectionList.Count - 1
                                        For l = 0 To theRoad.Count - 1
                                            If theRoad(l) = ConnectionBIntersectionList(k) Then
                                                CanAdd(k) = False
                                                Connectionnint = Connectionnint + 1
                                            End If
                                        Next


                                    Next
                                    For k = 0 To ConnectionBIntersectionList.Count - 1
                                        If CanAdd(k) = True Then
                                            Dim test As New List(Of Integer)
                                            For Each conListInteger In connectionList(k)
                                                test.Add(conListInteger)
                                            Next
                                            test.Add(ConnectionBIntersectionList(k))
                                            connectionList(k) = test
                                        End If

                                    Next
                                    If connectionList.Count = 0 Or Connectionnint = CanAdd.Count Then
                                        connectionList.Add(theRoad)
                                    End If
                                    For Each con In connectionList
                                        CadMapperRoadsConnectionList.Add(con)
                                    Next

                                End If

                            End If

                        Next
                        ' The new frontier replaces the old one only when it is at least as long,
                        ' so a round that loses paths keeps the previous frontier.
                        If CadMapperRoadsConnectionList.Count >= fromAtoBlists.Count Then
                            fromAtoBlists = CadMapperRoadsConnectionList

                        Else
                            teststop = False
                        End If


                    End If

                    ' Mirrors the A-side expansion for the paths growing from CenterB.
                    If teststop2 = False Then
                        Dim CadMapperRoadsConnectionList As New List(Of List(Of Integer))
                        For j = 0 To fromAtoBlistA.Count - 1

                            Dim theRoad As List(Of Integer) = fromAtoBlistA(j)
                            If theRoad.Count > 0 Then
                                Dim Connectionnint As Integer = 0
                                Dim connectionList As New List(Of List(Of Integer))
                                Dim CanAdd As New List(Of Boolean)
                                ConnectionAIntersectionList = GetNextIntersection(theRoad(theRoad.Count - 1))
                                If ConnectionAIntersectionList.Count > 0 Then

                                    Dim connectionIndex As New List(Of Integer)

                                    For k = 0 To ConnectionAIntersectionList.Count - 1
                                        connectionList.Add(theRoad)
                                        CanAdd.Add(True)
                                    Next
                                    For k = 0 To ConnectionAIntersectionList.Count - 1
                                        For l = 0 To theRoad.Count - 1
                                            If theRoad(l) = ConnectionAIntersectionList(k) Then
                                                CanAdd(k) = False
                                                Connectionnint = Connectionnint + 1
                                            End If
                                        Next


                                    Next
                                    For k = 0 To ConnectionAIntersectionList.Count - 1
                                        If CanAdd(k) = True Then
                                            Dim test As New List(Of Integer)

                                            For Each conListInteger In connectionList(k)
                                                test.Add(conListInteger)
                                            Next
                                            test.Add(ConnectionAIntersectionList(k))
                                            connectionList(k) = test
                                        End If

                                    Next
                                    If connectionList.Count = 0 Or Connectionnint = CanAdd.Count Then
                                        connectionList.Add(theRoad)
                                    End If
                                    For Each con In connectionList
                                        CadMapperRoadsConnectionList.Add(con)
                                    Next

                                End If

                            End If

                        Next
                        If CadMapperRoadsConnectionList.Count >= fromAtoBlistA.Count Then
                            fromAtoBlistA = CadMapperRoadsConnectionList
                        Else
                            teststop2 = False
                        End If


                    End If

                    counter = counter + 1
                End While
            End If
roadsfromATOB:

            If CurrentListConectionint.Count > 0 Then
                Return CurrentListConectionint
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Single-road version of the two-sided search, where each side starts from one
        ''' intersection. A route is found only when an A path and a B path end at the same
        ''' intersection. The result is the A path followed by the whole B path reversed, so the
        ''' meeting index appears twice: [3,7,9] and [12,9] give [3,7,9,9,12]. The search runs
        ''' whileEndIteration + 1 rounds, 6 by default, and returns Nothing when no meeting is
        ''' found.
        ''' </summary>
        Public Function getroutesfromstationtostatiojn(ByRef RoadIndexA As Integer, ByRef RoadIndexB As Integer, ByRef CenterA As Node3D, ByRef CenterB As Node3D, Optional whileEndIteration As Integer = 5)
            Dim counter As Integer = 0
            Dim CurrentListConectionint As New List(Of Integer)
            Dim fromAtoBlists As New List(Of List(Of Integer))
            Dim ConnectionBIntersectionList As New List(Of Integer)
            Dim fromAtoBlistA As New List(Of List(Of Integer))
            Dim ConnectionAIntersectionList As New List(Of Integer)
            Dim ConnectionA As New List(Of Integer)
            Dim ConnectionB As New List(Of Integer)

            Dim Connectionnint As Integer = GetIntersectionFromROad(RoadIndexA, CenterA)
            Dim CanAdd As Boolean = True
            If ConnectionA.Count > 0 Then
                For CalculatedConnectionA = 0 To ConnectionA.Count - 1
                    If ConnectionA(CalculatedConnectionA) = Connectionnint Then
                        CanAdd = False
                    End If
                Next
            End If
            If CanAdd = True Then ConnectionA.Add(Connectionnint)
            Dim ConnectionBint As Integer = GetIntersectionFromROad(RoadIndexB, CenterB)
            Dim CanAddB As Boolean = True
            If ConnectionB.Count > 0 Then
                For CalculatedConnectionA = 0 To ConnectionB.Count - 1
                    If ConnectionB(CalculatedConnectionA) = ConnectionBint Then
                        CanAddB = False
                    End If
                Next
            End If
            If CanAddB = True Then ConnectionB.Add(ConnectionBint)

            fromAtoBlists.Add(ConnectionA)
            fromAtoBlistA.Add(ConnectionB)
            While counter <= whileEndIteration

                ' Only last elements are compared, so the two searches meet only when both
                ' frontiers reach the same intersection in the same round.
                If fromAtoBlists.Count > 0 And fromAtoBlistA.Count > 0 Then
                    For i = 0 To fromAtoBlists.Count - 1
                        For j = 0 To fromAtoBlistA.Count - 1

                            If fromAtoBlists(i)(fromAtoBlists(i).Count - 1) = fromAtoBlistA(j)(fromAtoBlistA(j).Count - 1) Then

                                'connection found
                                For k = 0 To fromAtoBlists(i).Count - 1
                                    CurrentListConectionint.Add(fromAtoBlists(i)(k))

                                Next
                                Dim lAbjB As Integer = fromAtoBlistA(j).Count - 1
                                For k = 0 To fromAtoBlistA(j).Count - 1 Step 1
                                    CurrentListConectionint.Add(fromAtoBlistA(j)(lAbjB - k))
                                Next
                                GoTo roadsfromATOB
                            End If
                        Next
                    Next
                End If
                Dim CadMapperRoadsConnectionList As New List(Of List(Of Integer))

                For j = 0 To fromAtoBlists.Count - 1

                    Dim theRoad As List(Of Integer) = fromAtoBlists(j)
                    If theRoad.Count > 0 Then
                        ' Each path is extended by every neighbour of its last intersection that
                        ' appears in none of the current A-side paths, and each extension is a
                        ' fresh copy. Paths with no such neighbour drop out.
                        ConnectionBIntersectionList = GetNextIntersection(theRoad(theRoad.Count - 1))
                        If ConnectionBIntersectionList.Count > 0 Then
                            Dim connectionIndex As New List(Of Integer)
                            canadd = True

                            For k = 0 To ConnectionBIntersectionList.Count - 1
                                canadd = True
                                For l = 0 To fromAtoBlists.Count - 1
                                    For m = 0 To fromAtoBlists(l).Count - 1

                                        If ConnectionBIntersectionList(k) = fromAtoBlists(l)(m) Then
                                            canadd = False
                                        End If

                                    Next

                                Next
                                If canadd = True Then
                                    connectionIndex = New List(Of Integer)
                                    For l = 0 To theRoad.Count - 1
                                        connectionIndex.Add(theRoad(l))

                                    Next
                                    connectionIndex.Add(ConnectionBIntersectionList(k))
                                    CadMapperRoadsConnectionList.Add(connectionIndex)
                                End If

                            Next


                        End If
                    End If

                Next
                ' Paths are replaced wholesale each round. A side whose paths all fail to extend
                ' is left empty, and nothing further can match it.
                fromAtoBlists = CadMapperRoadsConnectionList
                Dim CadMapperRoadsConnectionList2 As New List(Of List(Of Integer))

                For j = 0 To fromAtoBlistA.Count - 1

                    Dim theRoad As List(Of Integer) = fromAtoBlistA(j)
                    If theRoad.Count > 0 Then
                        ConnectionAIntersectionList = GetNextIntersection(theRoad(theRoad.Count - 1))
                        If ConnectionAIntersectionList.Count > 0 Then
                            Dim connectionIndex As New List(Of Integer)
                            canadd = True
                            For k = 0 To ConnectionAIntersectionList.Count - 1
                                canadd = True
                                For l = 0 To fromAtoBlistA.Count - 1
                                    For m = 0 To fromAtoBlistA(l).Count - 1

                                        If ConnectionAIntersectionList(k) = fromAtoBlistA(l)(m) Then
                                            canadd = False
                                        End If

                                    Next

                                Next
                                If canadd = True Then
                                    connectionIndex = New List(Of Integer)
                                    For l = 0 To theRoad.Count - 1
                                        connectionIndex.Add(theRoad(l))

                                    Next
                                    connectionIndex.Add(ConnectionAIntersectionList(k))
                                    CadMapperRoadsConnectionList2.Add(connectionIndex)
                                End If

                            Next

                        End If
                    End If

                Next
                fromAtoBlistA = CadMapperRoadsConnectionList2

                counter = counter + 1
            End While
roadsfromATOB:

            If CurrentListConectionint.Count > 0 Then
                Return CurrentListConectionint
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Returns the positions of the other intersections that share at least one road index with
        ''' the given one, in ascending order and without repeats. Example: if intersection 4 lists
        ''' roads [2,5], intersection 1 lists [5,8] and intersection 6 lists [2,9], the result is
        ''' [1,6]. This adjacency is what both route searches walk.
        ''' </summary>
        Public Function GetNextIntersection(ByRef IntersectionIndex As Integer)

            Dim returnroadsindexA As New List(Of Integer)
            Dim fromAtoBlists As New List(Of List(Of Integer))
            Dim CurrentListConectionint As New List(Of Integer)
            CurrentListConectionint = RoadInterSectionList(IntersectionIndex).RoadsIndicator
            Dim CurrentListConectionint2 As New List(Of Integer)
            ' Compares every road of every other intersection with every road of this one. The
            ' CanAdd scan keeps each intersection once, even when several roads are shared.
            For Isearch = 0 To Me.RoadInterSectionList.Count - 1
                If Not Isearch = IntersectionIndex Then
                    For jCurrentIntersection = 0 To RoadInterSectionList(Isearch).RoadsIndicator.Count - 1
                        For lCurrentIntersectionI = 0 To RoadInterSectionList(IntersectionIndex).RoadsIndicator.Count - 1
                            If RoadInterSectionList(IntersectionIndex).RoadsIndicator(lCurrentIntersectionI) = RoadInterSectionList(Isearch).RoadsIndicator(jCurrentIntersection) Then
                                If CurrentListConectionint2.Count > 0 Then
                                    Dim CanAdd As Boolean = True

                                    For Each Calulatedisearch In CurrentListConectionint2
                                        If Calulatedisearch = Isearch Then
                                            CanAdd = False
                                        End If
                                    Next
                                    If CanAdd = True Then
                                        CurrentListConectionint2.Add(Isearch)
                                    End If
                                Else
                                    CurrentListConectionint2.Add(Isearch)
                                End If


                            End If
                        Next

                    Next
                End If

            Next
            Return CurrentListConectionint2
        End Function
        ''' <summary>
        ''' Returns the position of the first intersection that lists the road and whose center
        ''' equals CenterA exactly in X and Y, or -1 when there is none. The equality is a plain
        ''' floating-point comparison, so CenterA must carry the same center values rather than a
        ''' nearby point.
        ''' </summary>
        Public Function GetIntersectionFromROad(ByRef RoadIndexA As Integer, ByRef CenterA As Node3D)

            Dim returnroadsindexA As New List(Of List(Of Integer))
            Dim fromAtoBlists As New List(Of List(Of Integer))
            Dim CurrentListConectionint As New List(Of Integer)
            Dim ConnectionBIntersectionList As New List(Of Integer)
            For isearch = 0 To Me.RoadInterSectionList.Count - 1
                Dim FOUndint As Boolean = False
                For jA = 0 To RoadInterSectionList(isearch).RoadsIndicator.Count - 1
                    ' Road membership and center position must both hold, and the first
                    ' intersection satisfying them is returned even if later ones would too.
                    If RoadInterSectionList(isearch).RoadsIndicator(jA) = RoadIndexA And RoadInterSectionList(isearch).center.X = CenterA.X And RoadInterSectionList(isearch).center.Y = CenterA.Y Then

                        Return isearch
                    End If

                Next
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Turns a route of intersection indices into a point list by joining the road vertices
        ''' between each consecutive pair. Each pair's piece starts where the previous piece ended,
        ''' so the connecting vertex appears at the end of one piece and again at the start of the
        ''' next. Only X and Y are copied into the new Node3D objects. Nothing is returned for an
        ''' empty route or when no piece yields points.
        ''' </summary>
        Public Function createnodesfromlist(ByRef Connection As List(Of Integer))
            If Connection.Count > 0 Then
                Dim AllIntersectionsNodes3D As New List(Of Node3D)
                For i = 1 To Connection.Count - 1
                    Dim getlines As List(Of NODE) = getNodesFromIntersections(Connection(i - 1), Connection(i))
                    If getlines IsNot Nothing Then
                        For Each Node In getlines
                            Dim node3D As New Node3D
                            node3D.X = Node.X
                            node3D.Y = Node.Y
                            AllIntersectionsNodes3D.Add(node3D)
                        Next

                    End If

                Next
                If AllIntersectionsNodes3D.Count > 0 Then
                    Return AllIntersectionsNodes3D
                End If
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Uses the first road the two intersections share, scanning A's roads in order, and
        ''' returns that road's vertices between the two centers. An empty list comes back when no
        ''' vertex lies near a center, and Nothing when the intersections share no road.
        ''' </summary>
        Public Function getNodesFromIntersections(ByRef IntersectionAIndex As Integer, ByRef IntersectionBIndex As Integer)

            For i = 0 To RoadInterSectionList(IntersectionAIndex).RoadsIndicator.Count - 1
                For j = 0 To RoadInterSectionList(IntersectionBIndex).RoadsIndicator.Count - 1
                    If RoadInterSectionList(IntersectionAIndex).RoadsIndicator(i) = RoadInterSectionList(IntersectionBIndex).RoadsIndicator(j) Then
                        Dim testmid As New List(Of NODE)

                        ' The argument 2 is GetIntermidiatepointsfromroads' offset, so road
                        ' vertices within 2 units in both X and Y of each center count as the
                        ' ends.
                        testmid = GetIntermidiatepointsfromroads(RoadInterSectionList(IntersectionAIndex).center, RoadInterSectionList(IntersectionBIndex).center, Me.Roads(RoadInterSectionList(IntersectionAIndex).RoadsIndicator(i)), 2)
                        Return testmid

                    End If
                Next
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Maps intersection indices to their centers, then drops backtracking centers through
        ''' CreateLineFromNodes; an empty list gives Nothing.
        ''' </summary>
        Public Function getNodesFromIntersections2(ByRef intersectionindex As List(Of Integer))
            Dim AllIntersectionsNodes3D As New List(Of Node3D)
            If intersectionindex.Count > 0 Then
                For i = 0 To intersectionindex.Count - 1
                    Dim node3D As New Node3D
                    node3D.X = Me.RoadInterSectionList(intersectionindex(i)).center.X
                    node3D.Y = Me.RoadInterSectionList(intersectionindex(i)).center.Y
                    AllIntersectionsNodes3D.Add(node3D)

                Next
            End If
            If AllIntersectionsNodes3D.Count > 0 Then
                Dim returnnodes As List(Of Node3D) = CreateLineFromNodes(AllIntersectionsNodes3D)
                If returnnodes IsNot Nothing Then
                    Return returnnodes
                End If
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Keeps the first and last node, and keeps a middle node only when it is closer to the
        ''' last node than the most recently kept node is, which drops points that fall back along
        ''' the route. Example: with (0,0),(5,0),(3,0),(10,0), point (5,0) is 5 from the end against
        ''' 10 and is kept, while (3,0) is 7 against 5 and is dropped, giving (0,0),(5,0),(10,0). A
        ''' single node comes back as two copies, and at least one node is needed, since
        ''' returnnodes(0) is read first.
        ''' </summary>
        Public Function CreateLineFromNodes(ByRef returnnodes As List(Of Node3D), Optional ByVal distanceFromAligment As Double = 50) As Object
            Dim returnnodesA As New List(Of Node3D)
            Dim returnnodesB As New List(Of Node3D)
            returnnodesA.Add(returnnodes(0))
            Dim ADistances As New List(Of Double)
            For i = 1 To returnnodes.Count - 2 Step 1
                Dim ndistancebetweenmiddlepoints As Double = Node_Distance(returnnodes(i), returnnodes(returnnodes.Count - 1))
                Dim ndistancefromfirsttolast As Double = Node_Distance(returnnodesA(returnnodesA.Count - 1), returnnodes(returnnodes.Count - 1))
                If ndistancebetweenmiddlepoints < ndistancefromfirsttolast Then
                    returnnodesA.Add(returnnodes(i))
                End If

            Next
            returnnodesA.Add(returnnodes(returnnodes.Count - 1))


            If returnnodesA.Count > 0 Then
                Return returnnodesA
            End If
            Return Nothing
        End Function


        ''' <summary>
        ''' Builds a point route between two station sites along the roads, trying three strategies
        ''' in order and stopping at the first that finds a connection. The first walks a road
        ''' present in both lists from centera to centerB. The second walks two roads that meet at
        ''' an intersection, changing road there, and the third uses a route over two further roads
        ''' from GetIfRoadsIntersectionPoint2. The result starts at EndNodeA, keeps the route points
        ''' outside both station segments' boxes and ends at StartNodeB; Nothing comes back when no
        ''' points are found.
        ''' </summary>
        Public Function checkAndReturnSubwayRoutesInside(ByRef RoadIndexA As List(Of Integer), ByRef RoadIndexB As List(Of Integer), ByRef StartNodeA As NODE, ByRef EndNodeA As NODE, ByRef StartNodeB As NODE, ByRef EndNodeB As NODE, ByRef centera As Node3D, ByRef centerB As Node3D)
            Dim ACadMapperIntersectionList As New List(Of RoadInterSection)
            Dim BCadMapperIntersectionList As New List(Of RoadInterSection)
            Dim returnlinecheck As New List(Of NODE)
            Dim returnlines As New List(Of NODE)
            Dim returncleararoutes As New List(Of NODE)
            Dim roadnternode As New Road
            roadnternode.RoadType = 1
            For Each i In RoadIndexA
                For Each j In RoadIndexB
                    If i = j Then
                        ' Uses the shared road's vertices between the two centers. A center that
                        ' is not within 2 units of a vertex yields an empty list, and the search
                        ' then moves on.
                        returnlines = GetIntermidiatepointsfromroads(centera.ToNode, centerB.ToNode, Me.Roads(i))
                        If returnlines IsNot Nothing Then
                            If returnlines.Count > 0 Then
                                roadnternode.RoadPoints = returnlines
                                returnlinecheck = returnlines
                                GoTo routesfound
                            End If
                        End If

                    End If
                Next
            Next
            For Each i In RoadIndexA
                For Each j In RoadIndexB
                    ' Centers of the intersections that list both roads; the first one is used as
                    ' the changeover point between them.
                    Dim TestNodes As List(Of NODE) = GetIfRoadsIntersectionPoint(i, j)
                    Dim TestNodes_B As New List(Of NODE)
                    If TestNodes IsNot Nothing Then
                        If TestNodes.Count > 0 Then
                            returnlinecheck = GetIntermidiatepointsfromroads(centera.ToNode, TestNodes(0), Me.Roads(i))
                            TestNodes_B = GetIntermidiatepointsfromroads(TestNodes(0), centerB.ToNode, Me.Roads(j))
                            ' The second road's walk starts at the shared intersection, which also
                            ' ends the first walk, so its first point is skipped.
                            For l = 1 To TestNodes_B.Count - 1
                                returnlinecheck.Add(TestNodes_B(l))
                            Next
                            If returnlinecheck.Count > 0 Then
                                roadnternode.RoadPoints = returnlinecheck
                            End If
                            GoTo routesfound
                        End If


                    End If
                Next
            Next
            For Each i In RoadIndexA
                For Each j In RoadIndexB

                    ' The first road pair for which the two-neighbour search returns points ends
                    ' the search.
                    Dim returnlinesAB As List(Of NODE) = GetIfRoadsIntersectionPoint2(i, j, centera.ToNode, centerB.ToNode)
                    If returnlinesAB Is Nothing Then
                    ElseIf returnlinesAB.Count > 0 Then
                        returnlinecheck = returnlinesAB
                        GoTo routesfound
                    End If
                Next
            Next

routesfound:
            If returnlinecheck.Count > 0 Then
                Dim returnnewline As New List(Of NODE)
                returnnewline.Add(EndNodeA)
                For i = 0 To returnlinecheck.Count - 1

                    ' Points strictly inside the box spanned by either station's start and end
                    ' nodes are dropped, and EndNodeA and StartNodeB are placed at the two ends
                    ' instead.
                    If CheckIsInsideLine(StartNodeA, EndNodeA, returnlinecheck(i)) = False And CheckIsInsideLine(StartNodeB, EndNodeB, returnlinecheck(i)) = False Then
                        returnnewline.Add(returnlinecheck(i))
                    End If

                Next
                returnnewline.Add(StartNodeB)
                returncleararoutes.Add(returnnewline(0))
                For i = 1 To returnnewline.Count - 1

                    If getdistance(returnnewline(i), returnnewline(i - 1), 100) Then
                        returncleararoutes.Add(returnnewline(i))
                    End If
                Next
                Return returnnewline
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns True when the two points are at most minimumdistance apart. Example: (0,0) and
        ''' (60,80) are exactly 100 apart, which is not greater than 100, so the result is True.
        ''' </summary>
        Public Function getdistance(ByRef node1 As NODE, ByRef node2 As NODE, ByRef minimumdistance As Double)
            Dim DistanceFromLine As Boolean = True
            If Math.Sqrt((node1.X - node2.X) ^ 2 + (node1.Y - node2.Y) ^ 2) > minimumdistance Then
                DistanceFromLine = False

            End If
            Return DistanceFromLine
        End Function
        ''' <summary>
        ''' True only when the check point lies strictly between A and B in both X and Y, that is,
        ''' strictly inside their axis-aligned box. And binds tighter than Or, so each condition
        ''' reads as (B &lt; C and A &gt; C) or (B &gt; C and A &lt; C). Example: with A (0,0) and B
        ''' (10,4), point (5,2) gives True and (5,0) gives False; when A and B share a Y value, no
        ''' point qualifies.
        ''' </summary>
        Public Function CheckIsInsideLine(ByRef Line_Point_A As NODE, ByRef Line_Point_B As NODE, ByRef Line_Point_Check As NODE)
            Dim returnvalue As Boolean = False
            If Line_Point_B.X < Line_Point_Check.X And Line_Point_A.X > Line_Point_Check.X Or Line_Point_B.X > Line_Point_Check.X And Line_Point_A.X < Line_Point_Check.X Then
                If Line_Point_B.Y < Line_Point_Check.Y And Line_Point_A.Y > Line_Point_Check.Y Or Line_Point_B.Y > Line_Point_Check.Y And Line_Point_A.Y < Line_Point_Check.Y Then

                    returnvalue = True

                End If
            End If
            Return returnvalue
        End Function
        ''' <summary>
        ''' Collects every intersection whose center matches exactly in X and Y.
        ''' </summary>
        Public Function FindIntersectionFromCenter(ByRef centera As Node3D)

            Dim BCadMapperIntersectionList As New List(Of RoadInterSection)
            For Each IntersectionroadB In RoadInterSectionList
                If IntersectionroadB.center.X = centera.X And IntersectionroadB.center.Y = centera.Y Then
                    BCadMapperIntersectionList.Add(IntersectionroadB)
                End If
            Next
            Return BCadMapperIntersectionList
        End Function
        ''' <summary>
        ''' Looks only at the first two road indices of each intersection, so a road merged in later
        ''' at position 2 or beyond is not matched. Every intersection checked here needs at least
        ''' two entries.
        ''' </summary>
        Public Function GetIfIntersectionRoad(ByRef RoadIndexA As Integer)
            Dim anintersectionMatch As New List(Of RoadInterSection)
            For Each theIntersection In RoadInterSectionList

                If theIntersection.RoadsIndicator(0) = RoadIndexA Or theIntersection.RoadsIndicator(1) = RoadIndexA Then
                    anintersectionMatch.Add(theIntersection)
                End If

            Next
            Return (anintersectionMatch)
        End Function
        ''' <summary>
        ''' Returns the center of each intersection that lists both roads. ri and rj run
        ''' independently, so when RoadIndexA equals RoadIndexB, every intersection that lists that
        ''' road matches.
        ''' </summary>
        Public Function GetIfRoadsIntersectionPoint(ByRef RoadIndexA As Integer, ByRef RoadIndexB As Integer)
            Dim anIntersectionList As New List(Of NODE)
            Dim CurrentAngle As New List(Of Integer)

            For Each theIntersection In RoadInterSectionList
                For ri = 0 To theIntersection.RoadsIndicator.Count - 1
                    For rj = 0 To theIntersection.RoadsIndicator.Count - 1
                        If theIntersection.RoadsIndicator(ri) = RoadIndexA And theIntersection.RoadsIndicator(rj) = RoadIndexB Then
                            anIntersectionList.Add(theIntersection.center)
                        End If
                    Next
                Next
            Next
            Return anIntersectionList

        End Function
        ''' <summary>
        ''' Finds a route from centera on road A to centerb on road B that passes over one neighbour
        ''' road of each. For every intersection on A it records each other road there with that
        ''' intersection's center, and does the same for B. The first pair of neighbours that
        ''' themselves meet, with B's neighbours in the outer loop, gives the route: along A, over
        ''' A's neighbour to the meeting point, over B's neighbour, then along B to centerb. An
        ''' empty list means no such pair exists.
        ''' </summary>
        Public Function GetIfRoadsIntersectionPoint2(ByRef RoadIndexA As Integer, ByRef RoadIndexB As Integer, ByRef centera As NODE, ByRef centerb As NODE)
            Dim anIntersectionList As New List(Of NODE)
            Dim CurrentAngle As New List(Of Integer)
            Dim foundA As New List(Of Integer)
            Dim foundB As New List(Of Integer)
            Dim foundAIntersectionListnodes As New List(Of NODE)
            Dim foundBIntersectionListnodes As New List(Of NODE)
            Dim foundAIntersectionListIndex As New List(Of Integer)
            Dim foundBIntersectionListIndex As New List(Of Integer)

            For i_intersections = 0 To RoadInterSectionList.Count - 1
                Dim theIntersection As RoadInterSection = RoadInterSectionList(i_intersections)

                For ri = 0 To theIntersection.RoadsIndicator.Count - 1
                    If theIntersection.RoadsIndicator(ri) = RoadIndexA Then

                        For rj = 0 To theIntersection.RoadsIndicator.Count - 1
                            If Not RoadIndexA = theIntersection.RoadsIndicator(rj) Then
                                foundA.Add(theIntersection.RoadsIndicator(rj))
                                foundAIntersectionListnodes.Add(theIntersection.center)
                                foundAIntersectionListIndex.Add(i_intersections)
                            End If
                        Next
                    End If
                    If theIntersection.RoadsIndicator(ri) = RoadIndexB Then
                        For rj = 0 To theIntersection.RoadsIndicator.Count - 1
                            If Not RoadIndexB = theIntersection.RoadsIndicator(rj) Then
                                foundB.Add(theIntersection.RoadsIndicator(rj))
                                foundBIntersectionListnodes.Add(theIntersection.center)
                                foundBIntersectionListIndex.Add(i_intersections)
                            End If
                        Next
                    End If
                Next
            Next
            For isync = 0 To foundBIntersectionListIndex.Count - 1
                For iN_sync = 0 To foundAIntersectionListIndex.Count - 1
                    Dim intersectionRoadAtoAb As New List(Of NODE)
                    Dim intersectionB As New List(Of NODE)
                    ' GetIfRoadsIntersectionPoint returns a list in every case, possibly empty, so
                    ' Count can be read directly; its first center is taken as the meeting point
                    ' of the two neighbour roads.
                    Dim resultlines As List(Of NODE) = GetIfRoadsIntersectionPoint(foundA(iN_sync), foundB(isync))
                    If resultlines.Count > 0 Then
                        Dim ResultsAB As List(Of NODE) = GetIfRoadsIntersectionPoint(RoadIndexA, foundA(iN_sync))
                        Dim intersectionRoadAtoA As New List(Of NODE)
                        Dim returnnodesAbtoA As New List(Of NODE)
                        ' First leg: along road A from centera to A's first intersection with its
                        ' neighbour, then along the neighbour to the center recorded for this
                        ' pair. Within each leg the second piece starts at index 1, skipping the
                        ' point at the junction the first piece ended on.
                        intersectionRoadAtoA = GetIntermidiatepointsfromroads(centera, ResultsAB(0), Me.Roads(RoadIndexA))
                        returnnodesAbtoA = GetIntermidiatepointsfromroads(ResultsAB(0), foundAIntersectionListnodes(iN_sync), Me.Roads(foundA(iN_sync)))

                        For m = 1 To returnnodesAbtoA.Count - 1
                            intersectionRoadAtoA.Add(returnnodesAbtoA(m))
                        Next


                        ' Second leg: along A's neighbour from its junction with A to the meeting
                        ' point, then along B's neighbour to its junction with B.
                        intersectionRoadAtoAb = GetIntermidiatepointsfromroads(foundAIntersectionListnodes(iN_sync), resultlines(0), Me.Roads(foundA(iN_sync)))
                        intersectionB = GetIntermidiatepointsfromroads(resultlines(0), foundBIntersectionListnodes(isync), Me.Roads(foundB(isync)))
                        For m = 1 To intersectionB.Count - 1
                            intersectionRoadAtoAb.Add(intersectionB(m))
                        Next

                        ' Third leg: along B's neighbour to its first intersection with B, then
                        ' along B to centerb.
                        ResultsAB = GetIfRoadsIntersectionPoint(RoadIndexB, foundB(isync))
                        Dim intersectionA As New List(Of NODE)
                        Dim returnnodesAAbtoA As New List(Of NODE)
                        intersectionA = GetIntermidiatepointsfromroads(foundBIntersectionListnodes(isync), ResultsAB(0), Me.Roads(foundB(isync)))
                        returnnodesAAbtoA = GetIntermidiatepointsfromroads(ResultsAB(0), centerb, Me.Roads(RoadIndexB))
                        For m = 1 To returnnodesAAbtoA.Count - 1
                            intersectionA.Add(returnnodesAAbtoA(m))
                        Next


                        For Each nodes As NODE In intersectionRoadAtoA
                            anIntersectionList.Add(nodes)
                        Next
                        For Each nodes As NODE In intersectionRoadAtoAb
                            anIntersectionList.Add(nodes)
                        Next
                        For Each nodes As NODE In intersectionA
                            anIntersectionList.Add(nodes)
                        Next
                        GoTo stopfunction


                    End If
                Next

            Next
stopfunction:
            Return anIntersectionList
        End Function
        ''' <summary>
        ''' Uses the same three-leg construction as GetIfRoadsIntersectionPoint2, with a Nothing
        ''' check and the result collected in AllAcrossNodes. The lists here store the matched road
        ''' index itself, deduplicated. foundA therefore holds at most RoadIndexA with the center of
        ''' the first intersection that lists it, and foundB likewise holds at most RoadIndexB.
        ''' </summary>
        Public Function GetIfRoadsIntersectionPoint3(ByRef RoadIndexA As Integer, ByRef RoadIndexB As Integer, ByRef centera As NODE, ByRef centerb As NODE)
            Dim anIntersectionList As New List(Of NODE)
            Dim CurrentAngle As New List(Of Integer)
            Dim foundA As New List(Of Integer)
            Dim foundB As New List(Of Integer)
            Dim foundAIntersectionListnodes As New List(Of NODE)
            Dim foundBIntersectionListnodes As New List(Of NODE)
            Dim foundAIntersectionListIndex As New List(Of Integer)
            Dim foundBIntersectionListIndex As New List(Of Integer)
            Dim AllAcrossNodes As New List(Of NODE)
            For i_intersections = 0 To RoadInterSectionList.Count - 1
                Dim theIntersection As RoadInterSection = RoadInterSectionList(i_intersections)

                For ri = 0 To theIntersection.RoadsIndicator.Count - 1
                    If theIntersection.RoadsIndicator(ri) = RoadIndexA Then
                        Dim canadd As Boolean = True
                        For testaddcondition = 0 To foundA.Count - 1
                            If foundA(testaddcondition) = theIntersection.RoadsIndicator(ri) Then canadd = False
                        Next
                        If canadd Then
                            foundA.Add(theIntersection.RoadsIndicator(ri))
                            foundAIntersectionListnodes.Add(theIntersection.center)
                            foundAIntersectionListIndex.Add(i_intersections)
                        End If

                    End If
                    If theIntersection.RoadsIndicator(ri) = RoadIndexB Then
                        Dim canadd As Boolean = True
                        For testaddcondition = 0 To foundB.Count - 1
                            If foundB(testaddcondition) = theIntersection.RoadsIndicator(ri) Then canadd = False
                        Next
                        If canadd Then
                            foundB.Add(theIntersection.RoadsIndicator(ri))
                            foundBIntersectionListnodes.Add(theIntersection.center)
                            foundBIntersectionListIndex.Add(i_intersections)
                        End If
                    End If
                Next
            Next
            For isync = 0 To foundBIntersectionListIndex.Count - 1
                For iN_sync = 0 To foundAIntersectionListIndex.Count - 1
                    Dim intersectionB As New List(Of NODE)
                    Dim resultlines As List(Of NODE) = GetIfRoadsIntersectionPoint(foundA(iN_sync), foundB(isync))
                    If resultlines IsNot Nothing Then
                        If resultlines.Count > 0 Then
                            Dim ResultsAB As List(Of NODE) = GetIfRoadsIntersectionPoint(RoadIndexA, foundA(iN_sync))
                            Dim intersectionRoadAtoA As New List(Of NODE)
                            Dim returnnodesAbtoA As New List(Of NODE)
                            intersectionRoadAtoA = GetIntermidiatepointsfromroads(centera, ResultsAB(0), Me.Roads(RoadIndexA))
                            returnnodesAbtoA = GetIntermidiatepointsfromroads(ResultsAB(0), foundAIntersectionListnodes(iN_sync), Me.Roads(foundA(iN_sync)))

                            For m = 1 To returnnodesAbtoA.Count - 1
                                intersectionRoadAtoA.Add(returnnodesAbtoA(m))
                            Next


                            Dim intersectionRoadAtoAb As New List(Of NODE)
                            Dim returnnodesAtoAb As New List(Of NODE)
                            intersectionRoadAtoAb = GetIntermidiatepointsfromroads(foundAIntersectionListnodes(iN_sync), resultlines(0), Me.Roads(foundA(iN_sync)))
                            returnnodesAtoAb = GetIntermidiatepointsfromroads(resultlines(0), foundBIntersectionListnodes(isync), Me.Roads(foundB(isync)))
                            For m = 1 To returnnodesAtoAb.Count - 1
                                intersectionRoadAtoAb.Add(returnnodesAtoAb(m))
                            Next

                            ResultsAB = GetIfRoadsIntersectionPoint(RoadIndexB, foundB(isync))
                            Dim intersectionA As New List(Of NODE)
                            Dim returnnodesAAbtoA As New List(Of NODE)
                            intersectionA = GetIntermidiatepointsfromroads(foundBIntersectionListnodes(isync), ResultsAB(0), Me.Roads(foundB(isync)))
                            returnnodesAAbtoA = GetIntermidiatepointsfromroads(ResultsAB(0), centerb, Me.Roads(RoadIndexB))
                            For m = 1 To returnnodesAAbtoA.Count - 1
                                intersectionA.Add(returnnodesAAbtoA(m))
                            Next


                            For Each nodes As NODE In intersectionRoadAtoA
                                AllAcrossNodes.Add(nodes)
                            Next
                            For Each nodes As NODE In intersectionRoadAtoAb
                                AllAcrossNodes.Add(nodes)
                            Next
                            For Each nodes As NODE In intersectionA
                                AllAcrossNodes.Add(nodes)

                            Next
                            GoTo stopfunction
                        End If
                    End If


                Next

            Next
stopfunction:
            Return AllAcrossNodes
        End Function
        ''' <summary>
        ''' Returns the vertices of RoadCheck from the one near CheckPointStart to the one near
        ''' CheckpointAtEnd, inclusive and in that direction. A vertex counts as near when both its
        ''' X and Y differ by at most offset, a square rather than a circle. Example: if the start
        ''' matches vertex 4 and the end matches vertex 1, vertices 1..4 are collected and reversed
        ''' to 4,3,2,1. An empty list, not Nothing, comes back when either point has no match or
        ''' both match the same vertex.
        ''' </summary>
        Public Function GetIntermidiatepointsfromroads(ByRef CheckPointStart As NODE, ByRef CheckpointAtEnd As NODE, ByRef RoadCheck As Road, Optional ByVal offset As Double = 2)
            Dim returnlines As New List(Of NODE)
            Dim tmplines As New List(Of NODE)
            Dim FoundPointA As Integer = -1
            Dim FoundPointB As Integer = -1
            Dim counter As Integer = 0
            Dim disOffsetX As Double = offset
            Dim disOffsetY As Double = offset
            For i = 0 To RoadCheck.RoadPoints.Count - 1
                ' Later matches overwrite earlier ones, so when several vertices qualify, the last
                ' one in the list wins.
                If Math.Abs(CheckPointStart.X - RoadCheck.RoadPoints(i).X) <= offset And Math.Abs(CheckPointStart.Y - RoadCheck.RoadPoints(i).Y) <= offset Then
                    FoundPointA = i
                End If
                If Math.Abs(CheckpointAtEnd.X - RoadCheck.RoadPoints(i).X) <= offset And Math.Abs(CheckpointAtEnd.Y - RoadCheck.RoadPoints(i).Y) <= offset Then
                    FoundPointB = i
                End If

            Next
            ' The two found vertices must differ; otherwise the section would be a single point,
            ' and the empty list is returned.
            If FoundPointA >= 0 And FoundPointB >= 0 And Not FoundPointA = FoundPointB Then
                If FoundPointA < FoundPointB Then
                    For i = FoundPointA To FoundPointB
                        returnlines.Add(RoadCheck.RoadPoints(i))
                    Next
                End If
                If FoundPointA > FoundPointB Then
                    For i = FoundPointB To FoundPointA
                        tmplines.Add(RoadCheck.RoadPoints(i))
                    Next
                    For i = 0 To tmplines.Count - 1
                        returnlines.Add(tmplines(tmplines.Count - 1 - i))
                    Next
                End If
                Return returnlines
            Else
                Return returnlines
            End If
        End Function
        ''' <summary>
        ''' Scans roads and their segments in list order and returns the distance to the first
        ''' segment within offset, not the smallest distance. With no hit it returns Nothing, and
        ''' since no return type is declared, the result is an Object.
        ''' </summary>
        Public Function PointIsNearRoads(ByRef CheckPoint As NODE, Optional ByVal offset As Double = 2)
            For j = 0 To Roads.Count - 1
                For i = 1 To Roads(j).RoadPoints.Count - 1
                    Dim distance As Double = DistancePointLineSegment(Roads(j).RoadPoints(i), Roads(j).RoadPoints(i - 1), CheckPoint)
                    If distance <= offset Then
                        Return distance

                    End If
                Next
            Next

            Return Nothing
        End Function
        ''' <summary>
        ''' Distance from node3 to the segment node1–node2. b is the position of node3's projection
        ''' along the segment, 0 at node1 and 1 at node2, and values outside 0..1 clamp to the
        ''' nearer end. Example: for segment (0,0)–(10,0) and point (4,3), b = 40/100 = 0.4, the
        ''' foot is (4,0) and the distance is 3. For point (12,5), b = 1.2 clamps to (10,0), giving
        ''' √29 ≈ 5.39.
        ''' </summary>
        Private Function DistancePointLineSegment(ByVal node1 As NODE, ByVal node2 As NODE, ByVal node3 As NODE) As Double
            Dim a01 = node2.X - node1.X
            Dim a02 = node2.Y - node1.Y
            ' For a zero-length segment this is 0/0, which for Double gives NaN rather than an
            ' error. NaN fails both comparisons below, so the result is NaN, and PointIsNearRoads'
            ' <= test rejects it.
            Dim b = ((node3.X - node1.X) * a01 + (node3.Y - node1.Y) * a02) / (a01 * a01 + a02 * a02)
            Dim pointInLine As New NODE(False)
            If b < 0 Then
                pointInLine = node1.Clone(True)
            ElseIf b > 1 Then
                pointInLine = node2.Clone(True)
            Else
                pointInLine = New NODE(False)
                pointInLine.X = node1.X + b * a01
                pointInLine.Y = node1.Y + b * a02
            End If
            Dim dx As Double = node3.X - pointInLine.X
            Dim dy As Double = node3.Y - pointInLine.Y
            Return Math.Sqrt(dx * dx + dy * dy)
        End Function
        ''' <summary>
        ''' Makes drawable exactly the roads whose RoadType appears in the list; an empty list hides
        ''' every road.
        ''' </summary>
        Public Sub UpdateDrawForRoads(ByRef RoadsTypes As List(Of Integer))
            For Each Road In Roads
                Road.Draw = False
                For Each IRoad In RoadsTypes
                    If Road.RoadType = IRoad Then
                        Road.Draw = True
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Reads model-space polylines from the DXF and keeps those on the layers "major_roads",
        ''' "minor_roads" and "high_ways" as roads of type 1, 0 and 2; polylines on other layers are
        ''' skipped. convert_vertices then rebuilds the whole Roads list in project coordinates, so
        ''' every road present at that point goes through it. FindCrossSections finally adds the
        ''' intersections of the resulting roads.
        ''' </summary>
        Public Sub ImportRoadsFromDxf(ByRef P3 As Project3D_Deep, ByRef CoordinatesUtm As FRM_CoordinatesUtm, ByRef doc As netDxf.DxfDocument, ByRef strFileName As String)
            Dim importdxf As New netDXF_IO_DX
            Dim tempobc As New CalnotoCad.classEntitiesCollection
            importdxf.importEntities(tempobc, doc, "Model")
            Dim Type As Integer = 0
            Dim filter = ""
            For Each polyline In tempobc.polylines
                Dim tmpRoad As New Road
                Dim vertices As New List(Of NODE)
                For Each v In polyline.vertex
                    Dim p As New NODE(False)
                    p.X = v.x
                    p.Y = v.y

                    vertices.Add(p)
                Next
                tmpRoad.RoadPoints = vertices
                ' Layer names must match exactly, including case, for a polyline to become a road.
                If polyline.layer = "major_roads" Then
                    tmpRoad.RoadType = tmpRoad.RoadTypeMajor
                    Roads.Add(tmpRoad)
                    Type = 1
                ElseIf polyline.layer = "minor_roads" Then
                    tmpRoad.RoadType = tmpRoad.RoadTypeMinor
                    Roads.Add(tmpRoad)
                    Type = 0
                ElseIf polyline.layer = "high_ways" Then
                    tmpRoad.RoadType = tmpRoad.RoadTypeHighWay
                    Roads.Add(tmpRoad)
                    Type = 2
                End If

            Next

            ' The DXF X and Y are offset by EASTING and NORTHING and treated as coordinates in the
            ' epsg system. The returned list also leaves out roads that end up with fewer than two
            ' points.
            Roads = Me.convert_vertices(CoordinatesUtm.EASTING, CoordinatesUtm.NORTHING, CoordinatesUtm.epsg, P3)
            Dim Dxf_major_polylines As New List(Of calnotoCad.sDtmLite)
            Dim Dxf_minor_polylines As New List(Of calnotoCad.sDtmLite)
            Dim Dxf_highway_polylines As New List(Of calnotoCad.sDtmLite)

            FindCrossSections(Me)
        End Sub
        ''' <summary>
        ''' Returns the model-space polylines of the DXF: all of them, or only those whose layer
        ''' name equals layerName exactly.
        ''' </summary>
        Public Shared Function ImportAlignmentsFromDxf(ByRef doc As netDxf.DxfDocument, ByRef strFileName As String, ByRef FilterByLayerName As Boolean, ByRef layerName As String) As List(Of CalnotoCad.sPolylineType)
            Dim importdxf As New netDXF_IO_DX
            Dim tempobc As New CalnotoCad.classEntitiesCollection

            Dim readPolylinesList As New List(Of CalnotoCad.sPolylineType)
            importdxf.importEntities(tempobc, doc, "Model")
            If FilterByLayerName = False Then
                For Each foundPolyline In tempobc.polylines
                    readPolylinesList.Add(foundPolyline)

                Next
            Else
                For Each foundPolyline In tempobc.polylines
                    If foundPolyline.layer = layerName Then readPolylinesList.Add(foundPolyline)

                Next
            End If
            Return readPolylinesList
        End Function

        ''' <summary>
        ''' Produces a new road list from Roads. Each road's points are offset by Easting and
        ''' Northing, reprojected from the epsg system to EPSG 4326 (WGS 84 latitude and longitude),
        ''' and passed through a fresh GMapControl's FromLatLngToLocal. ImportFromDXF then replaces
        ''' the points with GenerateProjectVertices output from the latitude/longitude list and sets
        ''' the name and width. Roads with fewer than two points are dropped, which
        ''' getallroadsaslines relies on, since it reads each road's second point.
        ''' </summary>
        Public Function convert_vertices(ByVal Easting As Double, ByVal Northing As Double, ByVal epsg As Integer, ByVal p3 As Project3D_Deep)
            Dim Roadlist As New List(Of Road)
            For Each Road In Roads
                Dim vOut As New List(Of ValriLix.Entities.sTopoPoint)
                Dim nodesvectors As New List(Of NODE)
                For Each roadpoint In Road.RoadPoints

                    Dim n1 As New NODE(False)

                    n1.X = roadpoint.X
                    n1.Y = roadpoint.Y

                    nodesvectors.Add(n1)
                    Dim mv As New ValriLix.Entities.sTopoPoint
                    mv.x = Easting + roadpoint.X
                    mv.y = Northing + roadpoint.Y

                    vOut.Add(mv)
                Next

                ' The reprojected list is read back by position, so it must keep the input order
                ' and count for the Z lookup in nodesvectors below.
                vOut = ValriLix.Projections.Reprojection.ReprojectListFromCodes(vOut, epsg, 4326)
                Dim latlngnodelist As New List(Of NODE)
                For i = 0 To vOut.Count - 1
                    Dim rMapPoint = (vOut(i))
                    Dim ln1_p1 As New NODE(False)

                    ln1_p1.X = rMapPoint.x
                    ln1_p1.Y = rMapPoint.y
                    ln1_p1.Z = nodesvectors(i).Z
                    latlngnodelist.Add(ln1_p1)
                Next
                ' FromLatLngToLocal converts into the control's own local coordinates, and a new
                ' control is created for each road for this purpose.
                Dim gmap1 As GMap.NET.WindowsForms.GMapControl = New GMap.NET.WindowsForms.GMapControl()
                Dim verticesdraw As New List(Of NODE)
                For Each latlngnode In latlngnodelist
                    Dim Points1 = gmap1.FromLatLngToLocal(New GMap.NET.PointLatLng(latlngnode.X, latlngnode.Y))
                    Dim Node_p1 As New NODE(False)
                    Node_p1.X = Points1.X
                    Node_p1.Y = Points1.Y

                    verticesdraw.Add(Node_p1)

                Next
                Dim tmproad As New Road
                tmproad.RoadPoints = verticesdraw
                ' RoadType must be set before ImportFromDXF, because SetDefaultLoads and the name
                ' selection inside it read RoadType.
                tmproad.RoadType = Road.RoadType
                tmproad.ImportFromDXF(p3.GeneralInfo, p3, latlngnodelist, verticesdraw)
                If tmproad.RoadPoints.Count > 1 Then
                    Roadlist.Add(tmproad)
                End If

            Next
            Return Roadlist
        End Function
        ''' <summary>
        ''' Adds one road per triangulated mesh in the list, after the same offset, reprojection and
        ''' local-conversion steps as convert_vertices. Each vertex Z becomes (z + RefElevation) /
        ''' scale_factor, where the factor is 0.3048 for UnitSystem 1 and 1 otherwise; z = 10,
        ''' RefElevation = 2 and UnitSystem 1 give 12 / 0.3048 ≈ 39.37. A new Road keeps RoadType 0,
        ''' so ImportFromDXF names it "Minor Road".
        ''' </summary>
        Public Sub ConvertCoordinatesRoadsAndImport(Dxf_major_roads As List(Of calnotoCad.sDtmLite), Easting As Double, Northing As Double, epsg As Integer, strFileName As String, p3 As Project3D_Deep, Length As Integer, RefElevation As Double)
            Dim scale_factor As Double = 1
            If p3.GeneralInfo.UnitSystem = 1 Then scale_factor = 0.3048

            For Each aStdm In Dxf_major_roads

                Dim vOut As New List(Of ValriLix.Entities.sTopoPoint)
                Dim nodesvectors As New List(Of NODE)
                Dim meshtris As New List(Of MOD_ExtrudedStructure.MeshTriangle)
                Dim latlngnodelist As New List(Of NODE)
                Dim nodesvectorsupperPart As New List(Of NODE)
                For Each vertex In aStdm.vertexList
                    Dim n1 As New NODE(False)

                    n1.X = vertex.x
                    n1.Y = vertex.y
                    ' RefElevation is added before the division, so it is expressed in the same
                    ' units as the mesh z values.
                    n1.Z = (vertex.z + RefElevation) / scale_factor
                    nodesvectorsupperPart.Add(n1)
                    Dim mv As New ValriLix.Entities.sTopoPoint
                    mv.x = Easting + vertex.x
                    mv.y = Northing + vertex.y
                    mv.z = 0
                    vOut.Add(mv)

                Next
                Dim triangle_count As Integer = 0
                For Each aStriangle In aStdm.triangleList
                    Dim TMPtriangleMesh As New MOD_ExtrudedStructure.MeshTriangle
                    TMPtriangleMesh.N1 = CInt(aStriangle.v0)
                    TMPtriangleMesh.N2 = CInt(aStriangle.v1)
                    TMPtriangleMesh.N3 = CInt(aStriangle.v2)
                    triangle_count = triangle_count + 1
                    meshtris.Add(TMPtriangleMesh)
                Next

                vOut = ValriLix.Projections.Reprojection.ReprojectListFromCodes(vOut, epsg, 4326)
                For i = 0 To vOut.Count - 1
                    Dim rMapPoint = (vOut(i))
                    Dim ln1_p1 As New NODE(False)

                    ln1_p1.X = rMapPoint.x
                    ln1_p1.Y = rMapPoint.y
                    ln1_p1.Z = nodesvectorsupperPart(i).Z
                    latlngnodelist.Add(ln1_p1)
                Next
                Dim gmap1 As GMap.NET.WindowsForms.GMapControl = New GMap.NET.WindowsForms.GMapControl()
                Dim verticesdraw As New List(Of NODE)
                For j = 0 To latlngnodelist.Count - 1
                    Dim latlngnode As NODE = latlngnodelist(j)
                    Dim Points1 = gmap1.FromLatLngToLocal(New GMap.NET.PointLatLng(latlngnode.X, latlngnode.Y))
                    Dim Node_p1 As New NODE(False)
                    Node_p1.X = Points1.X
                    Node_p1.Y = Points1.Y
                    Node_p1.Z = nodesvectorsupperPart(j).Z
                    verticesdraw.Add(Node_p1)

                Next
                ' An exception while building one road is shown in a message box, and the loop
                ' moves on to the next mesh.
                Try

                    Dim Arectangle1 As New Road
                    Arectangle1.ImportFromDXF(p3.GeneralInfo, p3, latlngnodelist, verticesdraw)
                    Roads.Add(Arectangle1)

                Catch ex As Exception

                    MsgBox(ex.ToString)
                End Try
            Next
        End Sub
        ''' <summary>
        ''' Tests every ordered pair of different roads, both (i, j) and (j, i), for crossings.
        ''' After a pair that returns True, the next pair is skipped without a check, and because
        ''' the flag is not reset at a new i, the skip can fall on the first pair of the next row.
        ''' Example: if (0,1) crosses, (0,2) is skipped and (0,3) is tested. A reversed pair, when
        ''' tested, is recognised by FindInduvidualCrossSections and not added twice.
        ''' </summary>
        Public Sub FindCrossSections(ByRef CadMapperRoads As CadMapperRoads)
            Dim skip As Boolean = False
            For i = 0 To CadMapperRoads.Roads.Count - 1
                For j = 0 To CadMapperRoads.Roads.Count - 1
                    If i <> j Then
                        If skip = False Then
                            skip = FindInduvidualCrossSections(CadMapperRoads.Roads(i), CadMapperRoads.Roads(j), i, j)
                        Else
                            skip = False
                        End If
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Records the crossing of roads A and B, if there is one. An existing intersection holding
        ''' exactly this pair at positions 0 and 1, in either order, means nothing is added.
        ''' Otherwise the crossing points are averaged into one center; any existing intersection
        ''' whose center lies within 1 unit in both X and Y absorbs the roads it lacks, and a new
        ''' RoadInterSection is added only when none does. Returns True when crossing points were
        ''' found, else 0, which reads as False when assigned to a Boolean.
        ''' </summary>
        Public Function FindInduvidualCrossSections(ByRef RoadA As Road, ByRef roadb As Road, ByRef A As Integer, ByRef B As Integer)
            Dim RoadInterSectionA As New RoadInterSection
            Dim CanadAtolist As Boolean = True
            Dim interSectiontype As Integer = GetintersectionType(RoadA.RoadType, roadb.RoadType)
            Dim isndint As Boolean = False
            Dim RoadIntercesion As New List(Of Integer)
            RoadIntercesion.Add(A)
            RoadIntercesion.Add(B)
            Dim CrossingPoints As New List(Of NODE)
            Dim sizeOfPoints As Double = 10

            RoadInterSectionA = GetCrossRoads(RoadA, roadb, RoadIntercesion)
            ' GetCrossRoads returns Nothing when the roads do not cross; CrossingPoints then stays
            ' Nothing and the method returns 0.
            If Not RoadInterSectionA Is Nothing Then
                CrossingPoints = RoadInterSectionA.InterSectionPoints
            Else
                CrossingPoints = Nothing
            End If

            If CrossingPoints IsNot Nothing Then
                ' Duplicate check against the pair in either order.
                If RoadInterSectionList.Count > 0 Then
                    For Each item In RoadInterSectionList
                        If item.RoadsIndicator(0) = RoadIntercesion(0) And item.RoadsIndicator(1) = RoadIntercesion(1) Then
                            isndint = True
                            CanadAtolist = False
                        ElseIf item.RoadsIndicator(1) = RoadIntercesion(0) And item.RoadsIndicator(0) = RoadIntercesion(1) Then
                            isndint = True
                            CanadAtolist = False
                        End If

                    Next
                End If

                If Not isndint Then
                    For Each RoadintersectionCheck In RoadInterSectionList
                        Dim total As New NODE(False)
                        Dim center As New NODE(False)

                        ' All crossing points of the pair are averaged, so two roads that cross
                        ' twice share one center. Example: crossings at (0,0) and (10,0) give the
                        ' center (5,0).
                        For Each i In CrossingPoints
                            total.X = total.X + i.X
                            total.Y = total.Y + i.Y
                        Next
                        center.X = total.X / CrossingPoints.Count
                        center.Y = total.Y / CrossingPoints.Count
                        Dim angleOFRoadIntersection As Double
                        ' A square of 1 unit in X and in Y around the existing center counts as
                        ' the same place. Example: an existing center (10,10) merges a new center
                        ' (10.6,9.5) but not (11.2,10).
                        If Math.Abs(RoadintersectionCheck.center.X - center.X) < 1 And Math.Abs(RoadintersectionCheck.center.Y - center.Y) < 1 Then
                            CanadAtolist = False
                            Dim CanAdd As New List(Of Boolean)
                            ' RoadsAngles and RoadsIndicator are parallel lists, with the angle at
                            ' position i belonging to the road at position i. The loop below reads
                            ' RoadsIndicator by RoadsAngles positions, and the add below extends
                            ' both together, which keeps the two lists the same length.
                            For i = 0 To RoadInterSectionA.RoadsAngles.Count - 1
                                CanAdd.Add(True)
                            Next
                            For i = 0 To RoadInterSectionA.RoadsAngles.Count - 1
                                For j = 0 To RoadintersectionCheck.RoadsAngles.Count - 1
                                    If RoadintersectionCheck.RoadsIndicator(j) = RoadInterSectionA.RoadsIndicator(i) Then
                                        CanAdd(i) = False
                                    End If
                                Next

                            Next
                            For i = 0 To RoadInterSectionA.RoadsAngles.Count - 1
                                If CanAdd(i) = True Then
                                    RoadintersectionCheck.RoadsAngles.Add(RoadInterSectionA.RoadsAngles(i))
                                    RoadintersectionCheck.RoadsIndicator.Add(RoadInterSectionA.RoadsIndicator(i))

                                End If

                            Next

                        End If
                    Next
                End If
                If CanadAtolist = True Then

                    ' The constructor keeps references to RoadIntercesion, CrossingPoints and the
                    ' angle list rather than copies, and computes the center from CrossingPoints.
                    RoadInterSectionList.Add(New RoadInterSection(RoadIntercesion, interSectiontype, CrossingPoints, RoadInterSectionA.RoadsAngles))
                End If
                Return True
            End If

            Return 0
        End Function
        ''' <summary>
        ''' Finds every point where a segment of RoadA crosses a segment of RoadB. Non-vertical
        ''' segments use slope and intercept, y = m·x + c, and the solved point is kept when its x
        ''' and y lie within both segments' ranges, widened by checksize = 1 on each side. Each
        ''' point adds the two segment directions to Aangles, but only the first two are stored, so
        ''' RoadsAngles holds the angles of the first crossing. Nothing is returned when there is no
        ''' crossing.
        ''' </summary>
        Public Function GetCrossRoads(ByRef RoadA As Road, ByRef roadb As Road, ByRef RoadsIterration As List(Of Integer))
            Dim returnaninadiv As New RoadInterSection
            Dim returnnodes As New List(Of NODE)
            Dim checksize As Double = 1
            Dim isfirstit As Boolean = False
            Dim IsAexpr As Boolean = False
            Dim Aangles As New List(Of Double)
            Dim indexIvertical As New List(Of Integer)
            For A = 1 To RoadA.RoadPoints.Count - 1
                For B = 1 To roadb.RoadPoints.Count - 1
                    Dim bIsOK As Boolean = True
                    Dim xPosA As Double = RoadA.RoadPoints(A).X
                    Dim yPosA As Double = RoadA.RoadPoints(A).Y
                    Dim xPreviousA As Double = RoadA.RoadPoints(A - 1).X
                    Dim yPreviousA As Double = RoadA.RoadPoints(A - 1).Y
                    Dim xPosB As Double = roadb.RoadPoints(B).X
                    Dim yPosB As Double = roadb.RoadPoints(B).Y
                    Dim xPreviousB As Double = roadb.RoadPoints(B - 1).X
                    Dim yPreviousB As Double = roadb.RoadPoints(B - 1).Y

                    'standard line function.
                    Dim myA As Double = (yPreviousA - yPosA) / (xPreviousA - xPosA)
                    Dim myB As Double = yPosA - myA * xPosA
                    Dim myC As Double = (yPreviousB - yPosB) / (xPreviousB - xPosB)
                    Dim myD As Double = yPosB - myC * xPosB
                    Dim myx As Double = (myD - myB) / (myA - myC)
                    Dim myY As Double = myA * myx + myB

                    'vertical Line function
                    If xPreviousA - xPosA = 0 Then
                        If yPreviousB < yPosA And yPosB < yPreviousA Or yPreviousB > yPosA And yPosB > yPreviousA Then
                            bIsOK = False
                        Else

                            myx = xPreviousA
                            myY = myC * xPreviousA + myD
                            If yPreviousB < myY And myY < yPosB Or yPreviousB > myY And myY > yPosB Then
                                Dim tmpNode As New NODE(False)
                                tmpNode.X = myx
                                tmpNode.Y = myY
                                returnnodes.Add(tmpNode)
                                Aangles.Add(FindAnglefromX(xPosA, yPosA, xPreviousA, yPreviousA))
                                Aangles.Add(FindAnglefromX(xPosB, yPosB, xPreviousB, yPreviousB))
                                indexIvertical.Add(RoadsIterration(0))
                                indexIvertical.Add(RoadsIterration(1))
                                myx = xPreviousA
                            End If
                        End If


                    ElseIf xPreviousB - xPosB = 0 Then
                        If yPreviousB < yPosA And yPosB < yPreviousA Or yPreviousB > yPosA And yPosB > yPreviousA Then
                            bIsOK = False
                        Else

                            myx = xPosB
                            myY = myA * xPosB + myB
                            If yPreviousA < myY And myY < yPosA Or yPreviousA > myY And myY > yPosA Then
                                Dim tmpNode As New NODE(False)
                                tmpNode.X = myx
                                tmpNode.Y = myY
                                returnnodes.Add(tmpNode)
                                Aangles.Add(FindAnglefromX(xPosA, yPosA, xPreviousA, yPreviousA))
                                Aangles.Add(FindAnglefromX(xPosB, yPosB, xPreviousB, yPreviousB))
                                indexIvertical.Add(RoadsIterration(0))
                                indexIvertical.Add(RoadsIterration(1))
                                myx = xPosB
                            End If
                        End If
                    Else
                        ' Example of the widened range: with A running from x = 0 to x = 10, myx =
                        ' 10.5 passes and myx = 11.5 fails. The same test is applied to B's x
                        ' range and to both y ranges.
                        If (xPosA < myx + checksize And myx < xPreviousA + checksize) Or (xPosA + checksize > myx And myx + checksize > xPreviousA) Then
                            If (xPosB < myx + checksize And myx < xPreviousB + checksize) Or (xPosB + checksize > myx And myx + checksize > xPreviousB) Then
                                If bIsOK = True Then
                                    If (yPosA < myY + checksize And myY < yPreviousA + checksize) Or (yPosA + checksize > myY And myY + checksize > yPreviousA) Then
                                        If (yPosB < myY + checksize And myY < yPreviousB + checksize) Or (yPosB + checksize > myY And myY + checksize > yPreviousB) Then
                                            Dim tmpNode As New NODE(False)
                                            tmpNode.X = myx
                                            tmpNode.Y = myY
                                            returnnodes.Add(tmpNode)
                                            Aangles.Add(FindAnglefromX(xPosA, yPosA, xPreviousA, yPreviousA))
                                            Aangles.Add(FindAnglefromX(xPosB, yPosB, xPreviousB, yPreviousB))
                                            indexIvertical.Add(RoadsIterration(0))
                                            indexIvertical.Add(RoadsIterration(1))
                                        End If
                                    End If


                                End If
                            End If

                        Else
                            bIsOK = False
                        End If


                    End If

                Next

            Next
            Dim tmpangles As New List(Of Double)
            Dim countadded As Boolean = True
            Dim nextangle As Double = 0
            ' When the roads cross more than once, only the first crossing's two angles are kept,
            ' matching the two road indices in RoadsIterration.
            If Aangles.Count > 2 Then
                For y = 0 To 1
                    tmpangles.Add(Aangles(y))
                Next
            Else
                tmpangles = Aangles
            End If
            ' RoadsIndicator is the RoadsIterration list object itself, so the caller's list and
            ' the returned record share it.
            If returnnodes.Count > 0 And countadded Then
                returnaninadiv.RoadsAngles = tmpangles
                returnaninadiv.InterSectionPoints = returnnodes
                returnaninadiv.RoadsIndicator = RoadsIterration
                Return returnaninadiv
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Combines two road types (0, 1 and 2, as in Road's RoadType fields) into the numbering of
        ''' RoadInterSection's InterSection_Type fields, regardless of order. Example: types 0 and 2
        ''' give 3, and any other combination returns -1.
        ''' </summary>
        Public Function GetintersectionType(ByVal RoadAtype As Integer, ByVal RoadBtype As Integer)
            If RoadAtype = 0 And RoadBtype = 0 Then
                Return 0
            ElseIf RoadAtype = 0 And RoadBtype = 1 Or RoadAtype = 1 And RoadBtype = 0 Then
                Return 1
            ElseIf RoadAtype = 1 And RoadBtype = 1 Then
                Return 2
            ElseIf RoadAtype = 0 And RoadBtype = 2 Or RoadAtype = 2 And RoadBtype = 0 Then
                Return 3
            ElseIf RoadAtype = 1 And RoadBtype = 2 Or RoadAtype = 2 And RoadBtype = 1 Then
                Return 4
            ElseIf RoadAtype = 2 And RoadBtype = 2 Then
                Return 5
            End If
            Return -1
        End Function
        ''' <summary>
        ''' Shifts roads, the alignment list and intersections by the same offset, so that
        ''' intersection centers and crossing points stay on their roads.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)

            For Each RD In Roads
                RD.Move(DX, DY, DZ)
            Next
            For Each RD In alignment
                RD.Move(DX, DY, DZ)
            Next
            For Each RD In Me.RoadInterSectionList
                RD.Move(DX, DY, DZ)
            Next


        End Sub
        ''' <summary>
        ''' Scales the X and Y of roads, intersections and the alignment list by m, leaving Z as it
        ''' was.
        ''' </summary>
        Public Sub Scale(ByRef m As Double)
            For Each node In Roads
                node.scale(m)
            Next
            For Each node In RoadInterSectionList
                node.scale(m)
            Next
            For Each node In alignment
                node.scale(m)
            Next
        End Sub
    End Class
    ''' <summary>
    ''' One polyline road. RoadType is 0, 1 or 2 as named by the RoadType fields, and it also sets
    ''' the width through SetDefaultLoads. The order of RoadPoints defines the road's direction,
    ''' which the joining and walking code depends on.
    ''' </summary>
    Public Class Road
        Public Name As String
        Public GoogleID As String
        Public Draw As Boolean = True
        Public RoadType As Integer = 0
        Public BaseEL As Double
        Public RoadPoints As New List(Of NODE)  'Al vertices arrangement related to coordinates
        Public Width As Double
        Public RoadTypeMinor As Integer = 0
        Public RoadTypeMajor As Integer = 1
        Public RoadTypeHighWay As Integer = 2
        ''' <summary>
        ''' Writes Draw as lowercase "true" or "false" so that ReadXML's case-insensitive test reads
        ''' it back. Each point becomes a RoadpointToWrite element with x, y and z.
        ''' </summary>
        Public Sub SaveToXML(ByRef wn As XmlWriter)
            wn.WriteStartElement("Road")
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("GoogleID", GoogleID)
            wn.WriteElementString("BaseEL", BaseEL)
            Select Case Draw
                Case False
                    wn.WriteElementString("Draw", "false")
                Case True
                    wn.WriteElementString("Draw", "true")
            End Select
            wn.WriteElementString("RoadType", RoadType)
            wn.WriteElementString("Width", Width)
            For Each node In RoadPoints
                writeXMLTempPoint(wn, node)
            Next

            wn.WriteEndElement()

        End Sub
        Public Sub writeXMLTempPoint(ByRef wn As XmlWriter, ByRef RoadpointToWrite As NODE)
            wn.WriteStartElement("RoadpointToWrite")

            wn.WriteElementString("x", RoadpointToWrite.X)
            wn.WriteElementString("y", RoadpointToWrite.Y)
            wn.WriteElementString("z", RoadpointToWrite.Z)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills this road from the child elements of a Road element. Points are appended, so
        ''' reading into a road that already has points adds to them; numeric fields are converted
        ''' implicitly from text.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            Dim Aroad As New Road
            For Each Node As XmlNode In wn
                Select Case Node.LocalName

                    Case "Name"
                        Name = Node.InnerText
                    Case "GoogleID"
                        GoogleID = Node.InnerText
                    Case "BaseEL"
                        BaseEL = Node.InnerText
                    Case "RoadType"
                        RoadType = Node.InnerText
                    Case "Draw"
                        If Node.InnerText.ToLower = "true" Then
                            Draw = True
                        Else
                            Draw = False
                        End If

                    Case "Width"
                        Width = Node.InnerText
                    Case "RoadpointToWrite"
                        Dim Tempnode As NODE = ReadXMLTempPoint(Node.ChildNodes)
                        RoadPoints.Add(Tempnode)

                End Select
            Next

        End Sub
        Public Function ReadXMLTempPoint(ByRef wn As XmlNodeList)
            Dim Tempnode As New NODE(False)
            For Each Node As XmlNode In wn

                Select Case Node.LocalName

                    Case "x"
                        Tempnode.X = Node.InnerText
                    Case "y"
                        Tempnode.Y = Node.InnerText
                    Case "z"
                        Tempnode.Z = Node.InnerText
                End Select
            Next
            Return Tempnode
        End Function
        ''' <summary>
        ''' Sets the road's points from the latitude/longitude list via GenerateProjectVertices,
        ''' using the reference point in Project3D.MapRef and Project3D.GeneralInfo rather than P3.
        ''' It then sets the width and a name from RoadType. Whatever RoadPoints held before is
        ''' replaced.
        ''' </summary>
        Public Sub ImportFromDXF(ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, ByRef latlongvectors As List(Of NODE), ByRef vectors As List(Of NODE))
            RoadPoints = GenerateProjectVertices(latlongvectors, Project3D.MapRef.RefLatitude, Project3D.MapRef.RefLongitude, Project3D.GeneralInfo)
            SetDefaultLoads(MyI, RoadType)
            Select Case RoadType
                Case 0
                    Name = "Minor Road"
                Case 1
                    Name = "Major Road"
                Case 2
                    Name = "High Way Road"
            End Select
            If latlongvectors IsNot Nothing Then

            Else
                MsgBox("There was no data for Cross Sections please go to the cadmapper site in order to find a solution")
            End If


        End Sub
        ''' <summary>
        ''' Converts latitude/longitude vertices, with longitude in X and latitude in Y, to lengths
        ''' from the reference point. X is the longitude difference converted at the vertex's own
        ''' latitude, and Y is the vertex latitude's length minus the reference latitude's. Z is
        ''' copied unchanged.
        ''' </summary>
        Public Shared Function GenerateProjectVertices(ByRef verLL As List(Of NODE), ByRef LatRef As Double, ByRef LongRef As Double, ByRef MyI As ProjectInformation) As List(Of NODE)
            Dim Nodes As New List(Of NODE)
            Dim tmpLong As Double = MapReference.LongitudeToLength(LongRef, MyI, LatRef)
            Dim tmpLat As Double = MapReference.LatitudeToLength(LatRef, MyI)
            For Each vtx In verLL
                Dim pvert As New NODE(False)
                pvert.X = MapReference.LongitudeToLength(vtx.X - LongRef, MyI, vtx.Y)
                pvert.Y = MapReference.LatitudeToLength(vtx.Y, MyI) - tmpLat
                pvert.Z = vtx.Z
                Nodes.Add(pvert)
            Next
            Return Nodes
        End Function
        ''' <summary>
        ''' Width = base × (1 + lanes), and ImportFromDXF passes RoadType as lanes. The base is 3.65
        ''' when UnitSystem is above 1 and 12 otherwise. Example: UnitSystem 2 with a major road (1)
        ''' gives 7.3, and UnitSystem 1 with a highway (2) gives 36.
        ''' </summary>
        Public Sub SetDefaultLoads(ByRef MyI As ProjectInformation, ByRef lanes As Integer)
            If MyI.UnitSystem > 1 Then
                Me.Width = 3.65 + 3.65 * lanes
            Else
                Width = 12 + 12 * lanes
            End If
        End Sub
        Public Sub Move(ByRef dx As Double, ByRef dy As Double, ByRef dz As Double)
            If Me.RoadPoints.Count = 0 Then Exit Sub
            For i = 0 To RoadPoints.Count - 1

                Mod_Math.MoveNode(RoadPoints(i), dx, dy)
                Mod_Math.MoveNodeZ(RoadPoints(i), dz)


            Next

        End Sub
        ''' <summary>
        ''' Each point is replaced by a new node with scaled X and Y and the old Z.
        ''' </summary>
        Public Sub scale(ByRef m As Double)
            If Me.RoadPoints.Count = 0 Then Exit Sub
            For i = 0 To RoadPoints.Count - 1

                Dim tmp As New NODE(False)
                tmp.X = RoadPoints(i).X * m
                tmp.Y = RoadPoints(i).Y * m
                tmp.Z = RoadPoints(i).Z
                RoadPoints(i) = tmp


            Next

        End Sub
    End Class
    ''' <summary>
    ''' A point where two or more roads cross. RoadsIndicator holds positions in the owning
    ''' CadMapperRoads.Roads, and RoadsAngles holds the direction of each of those roads at the
    ''' crossing, position for position. center is the average of InterSectionPoints when the record
    ''' is built by the constructor.
    ''' </summary>
    Public Class RoadInterSection
        Public center As New NODE(False)
        Public InterSectionPoints As New List(Of NODE)
        Public InterSectiontype As Integer = 0
        Public InterSection_Type_Minor_Minor As Integer = 0
        Public InterSection_Type_Major_Minor As Integer = 1
        Public InterSection_Type_Major_Major As Integer = 2
        Public InterSection_Type_HighWay_Minor As Integer = 3
        Public InterSection_Type_HighWay_Major As Integer = 4
        Public InterSection_Type_HighWay_HighWay As Integer = 5
        Public RoadsIndicator As New List(Of Integer)
        Public RoadsAngles As New List(Of Double)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Example: points (2,2) and (4,6) give the center (3,4). With no points the center stays
        ''' as created, and Z is not averaged.
        ''' </summary>
        Public Sub New(ByRef NewRoadsIndicator As List(Of Integer), ByRef newCrossectiontype As Integer, ByRef newCrossSectionPoints As List(Of NODE), ByRef roads_angles As List(Of Double))
            Me.InterSectionPoints = newCrossSectionPoints
            InterSectiontype = newCrossectiontype
            RoadsIndicator = NewRoadsIndicator
            RoadsAngles = roads_angles
            If newCrossSectionPoints.Count > 0 Then
                Dim total As New NODE(False)
                For Each i In newCrossSectionPoints
                    total.X = total.X + i.X
                    total.Y = total.Y + i.Y

                Next
                center.X = total.X / newCrossSectionPoints.Count
                center.Y = total.Y / newCrossSectionPoints.Count
            End If
        End Sub
        ''' <summary>
        ''' Writes the type, the center with x, y and z, and each crossing point as an
        ''' InterSectionPoint element. It then writes the two lists through WriteIntegerListToXML
        ''' and WriteDoubleListToXML, in the layout ReadXML reads.
        ''' </summary>
        Public Sub SaveToXML(ByRef wn As XmlWriter)
            wn.WriteStartElement("RoadInterSection")
            wn.WriteElementString("InterSectiontype", InterSectiontype)
            wn.WriteStartElement("center")

            wn.WriteElementString("x", center.X)
            wn.WriteElementString("y", center.Y)
            wn.WriteElementString("z", center.Z)
            wn.WriteEndElement()


            For Each node In InterSectionPoints
                wn.WriteStartElement("InterSectionPoint")

                wn.WriteElementString("x", node.X)
                wn.WriteElementString("y", node.Y)
                wn.WriteElementString("z", node.Z)
                wn.WriteEndElement()

            Next
            WriteIntegerListToXML(wn, "RoadsIndicator", RoadsIndicator, "List")
            WriteDoubleListToXML(wn, "RoadsAngles", RoadsAngles, "List")
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills this intersection from a RoadInterSection element. Points and list entries are
        ''' appended, and the two lists are read by ReadIntegerListFromXML and
        ''' ReadDoubleListFromXML.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            Dim Aroad As New RoadInterSection
            For Each Node As XmlNode In wn
                Select Case Node.LocalName

                    Case "center"
                        ReadRoadscenter(Node.ChildNodes)

                    Case "InterSectiontype"
                        InterSectiontype = Node.InnerText

                    Case "InterSectionPoint"
                        Dim lineL2 As NODE = ReadRoadsInterSectionPoint(Node.ChildNodes)
                        InterSectionPoints.Add(lineL2)

                    Case "RoadsIndicator"
                        ReadIntegerListFromXML(Node, RoadsIndicator)
                    Case "RoadsAngles"
                        ReadDoubleListFromXML(Node, RoadsAngles)

                End Select
            Next


        End Sub
        ''' <summary>
        ''' Appends the text of each a or b child to RoadsAngles, in document order.
        ''' </summary>
        Public Sub ReadroadsAngle(ByRef wn As XmlNodeList)
            For Each Node As XmlNode In wn
                Select Case Node.LocalName
                    Case "a"
                        RoadsAngles.Add(Node.InnerText)

                    Case "b"
                        RoadsAngles.Add(Node.InnerText)
                End Select
            Next

        End Sub
        Public Sub ReadRoadsIndicator(ByRef wn As XmlNodeList)


        End Sub
        Public Sub ReadRoadscenter(ByRef wn As XmlNodeList)

            For Each Node As XmlNode In wn
                Select Case Node.LocalName

                    Case "x"
                        center.X = Node.InnerText

                    Case "y"
                        center.Y = Node.InnerText
                    Case "z"
                        center.Z = Node.InnerText

                End Select
            Next


        End Sub
        Public Function ReadRoadsInterSectionPoint(ByRef wn As XmlNodeList)
            Dim lineL3 As New NODE(False)
            For Each Node As XmlNode In wn
                Select Case Node.LocalName

                    Case "x"
                        lineL3.X = Node.InnerText

                    Case "y"
                        lineL3.Y = Node.InnerText
                    Case "z"
                        lineL3.Z = Node.InnerText
                End Select
            Next
            Return lineL3
        End Function
        Public Sub Move(ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)

            Mod_Math.MoveNode(center, DX, DY)
            Mod_Math.MoveNodeZ(center, DZ)
            For Each node In InterSectionPoints
                Mod_Math.MoveNode(node, DX, DY)
                Mod_Math.MoveNodeZ(node, DZ)
            Next


        End Sub
        ''' <summary>
        ''' The center and the points are scaled in X and Y and replaced by new nodes, keeping their
        ''' Z.
        ''' </summary>
        Public Sub scale(ByRef m As Double)


            Dim tmp As New NODE(False)
            tmp.X = center.X * m
            tmp.Y = center.Y * m
            tmp.Z = center.Z
            center = tmp
            If InterSectionPoints.Count > 0 Then
                For i = 0 To Me.InterSectionPoints.Count - 1
                    Dim tmpIntersectionNode As New NODE(False)
                    tmpIntersectionNode.X = InterSectionPoints(i).X * m
                    tmpIntersectionNode.Y = InterSectionPoints(i).Y * m
                    tmpIntersectionNode.Z = InterSectionPoints(i).Z
                    InterSectionPoints(i) = tmpIntersectionNode
                Next
            End If

        End Sub

    End Class
    ''' <summary>
    ''' Builds a graph between station candidates and turns chains through it into subway
    ''' alignments. indexConnectionsList holds one indexStations per start station. Each of those
    ''' holds per-line-option connections to end stations, together with the intersection route
    ''' between them.
    ''' </summary>
    Public Class CadMapperStationCalculation
        Public indexConnectionsList As New List(Of indexStations)
        ''' <summary>
        ''' Links station candidates near nodeStart to those near nodeEnd.
        ''' generateStationConnections first adds to indexConnectionsList, which is not cleared, so
        ''' repeated calls build on earlier entries. Chains of graph entries are then grown from the
        ''' start side and the end side, and are joined where a start-chain station is the target of
        ''' an end-chain connection. The joined chains become intersection-index routes, each route
        ''' becomes a SubwayAlignment in p3.SubwayLines, and only the first ST option of each
        ''' station is measured against the two nodes.
        ''' </summary>
        Public Sub getaligment(ByRef p3 As Project3D_Deep, ByRef StationOptionsForCalculation As List(Of StationPositionCandidate), ByRef nodeStart As Node3D, ByRef nodeEnd As Node3D, Optional minimumStartdistance As Double = 200, Optional minimumEnddistance As Double = 200, Optional SmoothingRadius As Double = 200, Optional minimumTriangleDistanse As Double = 500, Optional maximumtriagledistance As Double = 1500)
            Dim StationsOnStartNode As New List(Of Integer)
            Dim StationsOnEndNode As New List(Of Integer)

            Dim linearStartConstruction As New List(Of List(Of Integer))
            Dim linearEndConstruction As New List(Of List(Of Integer))
            Dim AllRoutes As New List(Of List(Of Integer))
            generateStationConnections(p3, StationOptionsForCalculation, Math.PI / 4)

            For i = 0 To StationOptionsForCalculation.Count - 1
                If GetDistanceIsLowEnough(StationOptionsForCalculation(i).ST(0).PointOfRef, nodeStart, minimumStartdistance) Then
                    StationsOnStartNode.Add(i)
                End If
                If GetDistanceIsLowEnough(StationOptionsForCalculation(i).ST(0).PointOfRef, nodeEnd, minimumEnddistance) Then
                    StationsOnEndNode.Add(i)
                End If
            Next
            'return in list haw many station is every wrong connection all posible angles in here.
            For allindexstations = 0 To indexConnectionsList.Count - 1

                For insideStartConnecitonList = 0 To StationsOnStartNode.Count - 1
                    If indexConnectionsList(allindexstations).StartStationIndex = StationsOnStartNode(insideStartConnecitonList) Then
                        Dim canadd As Boolean = False
                        If linearStartConstruction.Count > 0 Then
                            For checklinerStartconnectionitem = 0 To linearStartConstruction.Count - 1
                                If linearStartConstruction(checklinerStartconnectionitem)(linearStartConstruction(checklinerStartconnectionitem).Count - 1) = allindexstations Then
                                    canadd = True
                                End If
                            Next
                        End If
                        If canadd = False Then
                            Dim newlineercreation As New List(Of Integer)
                            newlineercreation.Add(allindexstations)
                            linearStartConstruction.Add(newlineercreation)

                        End If
                    End If
                Next
                For insideEndConnecitonList = 0 To StationsOnEndNode.Count - 1
                    If indexConnectionsList(allindexstations).StartStationIndex = StationsOnEndNode(insideEndConnecitonList) Then
                        Dim canadd As Boolean = False
                        If linearEndConstruction.Count > 0 Then
                            For checklinerStartconnectionitem = 0 To linearEndConstruction.Count - 1
                                If linearEndConstruction(checklinerStartconnectionitem)(linearEndConstruction(checklinerStartconnectionitem).Count - 1) = allindexstations Then
                                    canadd = True
                                End If
                            Next
                        End If
                        If canadd = False Then
                            Dim newlineercreation As New List(Of Integer)
                            newlineercreation.Add(allindexstations)
                            linearEndConstruction.Add(newlineercreation)
                        End If
                    End If
                Next
            Next

            Dim BothEndsWhileCounter As Integer = 0


            ' Runs six passes (counter 0 to 5). Each pass tries to extend every chain with every
            ' graph entry that the chain does not already hold and whose start station is a target
            ' of the chain's last entry.
            Do
                Dim addedlistsecondStart As New List(Of List(Of Integer))
                Dim addedlistsecondEnd As New List(Of List(Of Integer))
                ' These assignments copy references, not lists, so additions through
                ' addedlistsecondStart and currentroutine grow the chains in place during the
                ' pass.
                addedlistsecondStart = linearStartConstruction
                addedlistsecondEnd = linearEndConstruction

                For stationIterator = 0 To indexConnectionsList.Count - 1

                    For indexofroutine = 0 To linearStartConstruction.Count - 1
                        Dim Stationcontinue As Boolean = False
                        Dim currentroutine As New List(Of Integer)
                        currentroutine = linearStartConstruction(indexofroutine)
                        Dim LastIndexOfRoutes As Integer = linearStartConstruction(indexofroutine)(linearStartConstruction(indexofroutine).Count - 1)

                        ' A last entry with no connections cannot be extended, so its chain is
                        ' left as it is.
                        If Not indexConnectionsList(linearStartConstruction(indexofroutine)(linearStartConstruction(indexofroutine).Count - 1)).indexConnections.Count > 0 Then

                        Else



                            For indexofconnections = 0 To indexConnectionsList(LastIndexOfRoutes).indexConnections.Count - 1
                                For indexofendconnectioncount = 0 To indexConnectionsList(LastIndexOfRoutes).indexConnections(indexofconnections).endindexes.Count - 1
                                    If indexConnectionsList(LastIndexOfRoutes).indexConnections(indexofconnections).endindexes(indexofendconnectioncount).EndStationIndex = indexConnectionsList(stationIterator).StartStationIndex Then

                                        Dim canadd As Boolean = True
                                        If addedlistsecondStart.Count > 0 Then

                                            If addedlistsecondStart(indexofroutine).Count - 1 > 0 Then
                                                For search = 0 To addedlistsecondStart(indexofroutine).Count - 1
                                                    If stationIterator = addedlistsecondStart(indexofroutine)(search) Then
                                                        canadd = False
                                                    End If
                                                Next


                                            End If
                                        End If
                                        If canadd Then
                                            Stationcontinue = True
                                            addedlistsecondStart(indexofroutine).Add(stationIterator)

                                        End If

                                    End If
                                Next
                            Next


                        End If

                    Next

                    For indexofroutine = 0 To linearEndConstruction.Count - 1
                        Dim Stationcontinue As Boolean = False
                        Dim currentroutine As New List(Of Integer)
                        currentroutine = linearEndConstruction(indexofroutine)
                        Dim LastIndexOfRoutes As Integer = linearEndConstruction(indexofroutine)(linearEndConstruction(indexofroutine).Count - 1)

                        If Not indexConnectionsList(linearEndConstruction(indexofroutine)(linearEndConstruction(indexofroutine).Count - 1)).indexConnections.Count > 0 Then

                        Else
                            For indexofconnections = 0 To indexConnectionsList(LastIndexOfRoutes).indexConnections.Count - 1
                                For indexofendconnectioncount = 0 To indexConnectionsList(LastIndexOfRoutes).indexConnections(indexofconnections).endindexes.Count - 1
                                    If indexConnectionsList(LastIndexOfRoutes).indexConnections(indexofconnections).endindexes(indexofendconnectioncount).EndStationIndex = indexConnectionsList(stationIterator).StartStationIndex Then

                                        Dim canadd As Boolean = True
                                        If addedlistsecondEnd.Count > 0 Then

                                            For search = 0 To addedlistsecondEnd(indexofroutine).Count - 1
                                                If stationIterator = addedlistsecondEnd(indexofroutine)(search) Then
                                                    canadd = False
                                                End If
                                            Next

                                        End If
                                        If canadd Then
                                            Stationcontinue = True
                                            currentroutine.Add(stationIterator)
                                            currentroutine = linearEndConstruction(indexofroutine)

                                        End If

                                    End If
                                Next
                            Next

                        End If

                    Next

                Next

                If addedlistsecondStart.Count < linearStartConstruction.Count Then
                Else
                    linearStartConstruction = addedlistsecondStart
                End If
                If addedlistsecondEnd.Count < linearEndConstruction.Count Then
                Else
                    linearEndConstruction = addedlistsecondEnd
                End If


                BothEndsWhileCounter = BothEndsWhileCounter + 1
            Loop While BothEndsWhileCounter <= 5
            ' For each start chain, the first end chain whose items include a connection targeting
            ' a start-chain item's station is turned into one route. The GoTo then moves on to the
            ' next start chain.
            For insideStartConnecitonList = 0 To linearStartConstruction.Count - 1
                For insideendConnecitonList = 0 To linearEndConstruction.Count - 1
                    Dim connectionfound As Boolean = False
                    For insideStartConnecitonListItem = 0 To linearStartConstruction(insideStartConnecitonList).Count - 1
                        For insideendConnecitonListItem = 0 To linearEndConstruction(insideendConnecitonList).Count - 1
                            For calculateStartlist = 0 To indexConnectionsList(linearEndConstruction(insideendConnecitonList)(insideendConnecitonListItem)).indexConnections.Count - 1
                                For calculateEndlist = 0 To indexConnectionsList(linearEndConstruction(insideendConnecitonList)(insideendConnecitonListItem)).indexConnections(calculateStartlist).endindexes.Count - 1
                                    If indexConnectionsList(linearStartConstruction(insideStartConnecitonList)(insideStartConnecitonListItem)).StartStationIndex = indexConnectionsList(linearEndConstruction(insideendConnecitonList)(insideendConnecitonListItem)).indexConnections(calculateStartlist).endindexes(calculateEndlist).EndStationIndex Then
                                        Dim connectionlist As New List(Of Integer)
                                        connectionfound = True
                                        ' Collects the intersection routes of the start chain's
                                        ' hops up to the matched item. For each consecutive pair,
                                        ' it uses the connection whose target is the next item's
                                        ' start station.
                                        If insideStartConnecitonListItem > 0 Then
                                            For backwordsearch = 0 To insideStartConnecitonListItem - 1
                                                For skipcount = 0 To indexConnectionsList(linearStartConstruction(insideStartConnecitonList)(backwordsearch)).indexConnections.Count - 1
                                                    For skipcounterinside = 0 To indexConnectionsList(linearStartConstruction(insideStartConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes.Count - 1
                                                        If indexConnectionsList(linearStartConstruction(insideStartConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes(skipcounterinside).EndStationIndex = indexConnectionsList(linearStartConstruction(insideStartConnecitonList)(backwordsearch + 1)).StartStationIndex Then
                                                            For Each conNode In indexConnectionsList(linearStartConstruction(insideStartConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes(skipcounterinside).connectionIndexNodes
                                                                connectionlist.Add(conNode)
                                                            Next
                                                        End If


                                                    Next
                                                Next
                                            Next

                                        End If
                                        ' Adds the route of the connection that links the end
                                        ' chain to the start chain.
                                        For Each conNode In indexConnectionsList(linearEndConstruction(insideendConnecitonList)(insideendConnecitonListItem)).indexConnections(calculateStartlist).endindexes(calculateEndlist).connectionIndexNodes
                                            connectionlist.Add(conNode)

                                        Next
                                        If insideendConnecitonListItem > 0 Then

                                            ' Adds the end chain's earlier hops, with each hop's
                                            ' intersection route reversed.
                                            For backwordsearch = 0 To insideendConnecitonListItem - 1
                                                For skipcount = 0 To indexConnectionsList(linearEndConstruction(insideendConnecitonList)(backwordsearch)).indexConnections.Count - 1
                                                    For skipcounterinside = 0 To indexConnectionsList(linearEndConstruction(insideendConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes.Count - 1
                                                        If indexConnectionsList(linearEndConstruction(insideendConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes(skipcounterinside).EndStationIndex = indexConnectionsList(linearEndConstruction(insideendConnecitonList)(backwordsearch + 1)).StartStationIndex Then
                                                            For checkinsideconnectionIndexnodes = 0 To indexConnectionsList(linearEndConstruction(insideendConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes(skipcounterinside).connectionIndexNodes.Count - 1
                                                                Dim temp As Integer = indexConnectionsList(linearEndConstruction(insideendConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes(skipcounterinside).connectionIndexNodes(indexConnectionsList(linearEndConstruction(insideendConnecitonList)(backwordsearch)).indexConnections(skipcount).endindexes(skipcounterinside).connectionIndexNodes.Count - 1 - checkinsideconnectionIndexnodes)
                                                                connectionlist.Add(temp)


                                                            Next
                                                        End If


                                                    Next
                                                Next
                                            Next

                                        End If
                                        AllRoutes.Add(connectionlist)

                                        GoTo continueaftercompletering
                                    End If
                                Next

                            Next
                        Next

                    Next

                Next
continueaftercompletering:
            Next
            ' Removes repeated intersection indices from each route, keeping first occurrences in
            ' order. Example: [3,7,9,9,12,7] becomes [3,7,9,12].
            Dim createlineIndexes As New List(Of List(Of Integer))
            For Each route In AllRoutes
                Dim tmp As New List(Of Integer)
                For checkalagableindex = 0 To route.Count - 1
                    Dim canadd As Boolean = True
                    If tmp.Count > 0 Then
                        For tmpcheck = 0 To tmp.Count - 1
                            If tmp(tmpcheck) = route(checkalagableindex) Then
                                canadd = False
                            End If

                        Next
                    End If
                    If canadd = True Then
                        tmp.Add(route(checkalagableindex))
                    End If
                Next


                createlineIndexes.Add(tmp)
            Next
            For Each routek In createlineIndexes
                ' The route's intersection centers, filtered by CreateLineFromNodes, become the
                ' alignment points; a Nothing result skips the route.
                Dim ListOfAllStationIntersections As List(Of Node3D) = p3.CadMapperRoads.getNodesFromIntersections2(routek)
                If ListOfAllStationIntersections IsNot Nothing Then
                    Dim tmp As New SubwayAlignment
                    For Each posnode In ListOfAllStationIntersections
                        Dim alignnode As New AlignmentNode
                        alignnode.Point = posnode
                        tmp.Points.Add(alignnode)

                    Next
                    p3.SubwayLines.Add(tmp)
                End If

            Next

        End Sub
        ''' <summary>
        ''' True when the planar distance is strictly below the limit. Example: (0,0) and (120,160)
        ''' are exactly 200 apart, so with the default of 200 the result is False.
        ''' </summary>
        Public Function GetDistanceIsLowEnough(ByRef nodeStart As Node3D, ByRef nodeEnd As Node3D, Optional ByVal minimumStartdistance As Double = 200)
            Dim distance As Double = Math.Sqrt((nodeStart.X - nodeEnd.X) ^ 2 + (nodeStart.Y - nodeEnd.Y) ^ 2)
            If distance < minimumStartdistance Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Compares every ordered pair of different stations across every pair of their line
        ''' options. The inputs are the direction from PT_OUT to PT_IN of each option and the
        ''' options' reference points, passed to AnglesAreCompatibleInsideRoad. A nonzero result is
        ''' stored through addIndex together with each option's RoadRef road list. getaligment
        ''' passes π/4 as the tolerance.
        ''' </summary>
        Public Sub generateStationConnections(ByRef p3 As Project3D_Deep, ByRef StationsList As List(Of StationPositionCandidate), Optional ByVal angleDiferrence As Double = Math.PI / 8)
            Dim istationconnections As New List(Of indexStations)
            For stationa = 0 To StationsList.Count - 1
                For EndStation = 0 To StationsList.Count - 1
                    If stationa = EndStation Then
                    Else

                        For StationALineOptiongsA = 0 To StationsList(stationa).ST.Count - 1
                            For StationBLineOptiongsB = 0 To StationsList(EndStation).ST.Count - 1
                                ' AngleA and AngleB are passed on ByRef, and AnglesWithinSelected
                                ' writes its Mod-reduced values back, so these locals may hold
                                ' reduced angles after the call.
                                Dim AngleA As Double = FindAnglefromX(StationsList(stationa).PT_OUT(StationALineOptiongsA), StationsList(stationa).PT_IN(StationALineOptiongsA))
                                Dim AngleB As Double = FindAnglefromX(StationsList(EndStation).PT_OUT(StationBLineOptiongsB), StationsList(EndStation).PT_IN(StationBLineOptiongsB))
                                Dim result As Integer = AnglesAreCompatibleInsideRoad(AngleA, AngleB, StationsList(stationa).ST(StationALineOptiongsA).PointOfRef, StationsList(EndStation).ST(StationBLineOptiongsB).PointOfRef, angleDiferrence)
                                If result > 0 Then
                                    addIndex(p3.CadMapperRoads, result, stationa, EndStation, StationALineOptiongsA, StationBLineOptiongsB, StationsList(stationa).ST(StationALineOptiongsA).PointOfRef, StationsList(EndStation).ST(StationBLineOptiongsB).PointOfRef, StationsList(stationa).RoadRef(StationALineOptiongsA), StationsList(EndStation).RoadRef(StationBLineOptiongsB))
                                End If
                            Next
                        Next
                    End If

                Next
            Next
        End Sub
        ''' <summary>
        ''' Stores one station-to-station connection in indexConnectionsList, keyed by start
        ''' station, then start line option, then end entries. For an existing start station and
        ''' line option, end entries with the same compatibility code may be replaced by a shorter
        ''' connection. A new start station or line option gets a new record, and otherwise an end
        ''' entry is added unless one for the same end station already exists. Any route search that
        ''' returns Nothing ends the method without storing anything further.
        ''' </summary>
        Public Sub addIndex(ByRef Cadmapper As CadMapperRoads, ByRef Calc As Integer, ByRef startstationindex As Integer, ByRef EndStationIndex As Integer, ByRef StartStIndex As Integer, ByRef EndStIndex As Integer, ByRef StartCenter As Node3D, ByRef EndCenter As Node3D, ByRef roadsStart As List(Of Integer), ByRef roadsend As List(Of Integer))
            ' The straight-line distance between the two reference points, which GetValues uses to
            ' keep the nearer end station.
            Dim Distance As Object = Math.Sqrt((StartCenter.X - EndCenter.X) ^ 2 + (StartCenter.Y - EndCenter.Y) ^ 2)
            Dim canadd As Boolean = False
            Dim connectionStationIndex As Integer = -1
            Dim connectionLinerIndex As Integer = -1
            Dim currentAngle As Integer = -1
            Dim currentEndIndex As Integer = -1
            Dim connectionconbackadded As Boolean = False
            Dim indexes As List(Of Integer)
            ' canadd and currentAngle mark the last entry for this start station, and
            ' connectionStationIndex and connectionLinerIndex mark the last matching line option
            ' record. currentEndIndex is set only inside the end loop, so it stays -1 when that
            ' record's end list is empty.
            For linerindex = 0 To indexConnectionsList.Count - 1
                If indexConnectionsList(linerindex).StartStationIndex = startstationindex Then

                    canadd = True
                    currentAngle = linerindex
                    For j = 0 To indexConnectionsList(linerindex).indexConnections.Count - 1

                        If indexConnectionsList(linerindex).indexConnections(j).StartStIndex = StartStIndex Then
                            connectionconbackadded = True
                            connectionStationIndex = linerindex
                            connectionLinerIndex = j
                            For endindexiterator = 0 To indexConnectionsList(linerindex).indexConnections(j).endindexes.Count - 1
                                currentEndIndex = j

                                If indexConnectionsList(linerindex).indexConnections(j).endindexes(endindexiterator).LinearConnection = Calc Then
                                    ' Route search with whileEndIteration 4, that is, five rounds;
                                    ' the other branches pass 2, giving three rounds.
                                    indexes = Cadmapper.getroutesfromstationtostatiojn(roadsStart, roadsend, StartCenter, EndCenter, 4)
                                    If indexes Is Nothing Then
                                        'Error function stops adding line.
                                        Exit Sub
                                    End If
                                    If indexes.Count > 0 Then
                                        indexConnectionsList(linerindex).indexConnections(j).endindexes(endindexiterator).GetValues(Calc, Distance, EndStationIndex, EndStIndex, indexes)
                                    End If
                                End If

                            Next

                        End If
                    Next
                End If

            Next
            ' There is no record for this start station yet, so a new one is created holding this
            ' single connection, but only when a route exists.
            If canadd = False And connectionStationIndex = -1 And currentEndIndex = -1 Then
                indexes = Cadmapper.getroutesfromstationtostatiojn(roadsStart, roadsend, StartCenter, EndCenter, 2)
                If indexes Is Nothing Then
                    'Error function stops adding line.
                    Exit Sub
                End If
                If indexes.Count > 0 Then
                    Dim tmpstations As New indexStations
                    tmpstations.StartStationIndex = startstationindex
                    Dim tmpindexConnections As New indexConnections
                    tmpindexConnections.StartStIndex = StartStIndex
                    Dim tmpendindexes As New endindexes(Calc, Distance, EndStationIndex, EndStIndex, indexes)
                    tmpindexConnections.endindexes.Add(tmpendindexes)
                    tmpstations.indexConnections.Add(tmpindexConnections)
                    indexConnectionsList.Add(tmpstations)
                End If
            End If
            ' The start station exists, but no matching line option record has end entries. A new
            ' line option record is appended to the station's entry, carrying the connection when
            ' a route exists.
            If canadd = True And currentEndIndex = -1 Then


                Dim tmpindexConnections As New indexConnections
                tmpindexConnections.StartStIndex = StartStIndex
                Dim indexes2 As List(Of Integer) = Cadmapper.getroutesfromstationtostatiojn(roadsStart, roadsend, StartCenter, EndCenter, 2)
                If indexes2 Is Nothing Then
                    'Error function stops adding line.
                    Exit Sub
                End If
                If indexes2.Count > 0 Then
                    Dim tmpendindexes As New endindexes(Calc, Distance, EndStationIndex, EndStIndex, indexes2)

                    tmpindexConnections.endindexes.Add(tmpendindexes)
                End If
                indexConnectionsList(currentAngle).indexConnections.Add(tmpindexConnections)
                currentEndIndex = -1
            End If

            ' A matching line option record with end entries exists. The new end entry is added
            ' unless one there already points at the same end station, and this runs even when the
            ' loop above updated an entry through GetValues.
            If currentEndIndex > -1 Then

                Dim tmpendindexes As New endindexes
                Dim indexes2 As List(Of Integer) = Cadmapper.getroutesfromstationtostatiojn(roadsStart, roadsend, StartCenter, EndCenter, 2)
                If indexes2 Is Nothing Then
                    'Error function stops adding line.
                    Exit Sub
                End If
                If indexes2.Count > 0 Then
                    tmpendindexes = New endindexes(Calc, Distance, EndStationIndex, EndStIndex, indexes2)
                End If
                Dim found As Boolean = False
                For eCounter = 0 To indexConnectionsList(connectionStationIndex).indexConnections(currentEndIndex).endindexes.Count - 1
                    If indexConnectionsList(connectionStationIndex).indexConnections(currentEndIndex).endindexes(eCounter).EndStationIndex = tmpendindexes.EndStationIndex Then
                        found = True
                    End If

                Next
                If found = False Then
                    indexConnectionsList(connectionStationIndex).indexConnections(currentEndIndex).endindexes.Add(tmpendindexes)
                End If


            End If
        End Sub
        ''' <summary>
        ''' Classifies how two station directions relate to the line between the stations. It
        ''' returns 1 when A and B point the same way within the tolerance, and 2 when B reversed (B
        ''' + π) matches A, in each case only if A also lies along the line joining the two
        ''' reference points, in either direction; otherwise it returns 0. The same-direction test
        ''' comes first, so a pair that passes it can return only 1 or 0. Example: A = 0.1, B =
        ''' 0.05, centers on the x axis (angle 0) and a tolerance of π/8 give 1.
        ''' </summary>
        Public Function AnglesAreCompatibleInsideRoad(ByRef StationAngleA As Double, ByRef StationAngleB As Double, ByRef centernodeA As Node3D, ByRef centernodeb As Node3D, Optional ByVal angleDiferrence As Double = Math.PI / 8) As Integer
            'Solve intersections.

            Dim line_Check As Boolean = True
            Dim ReturnErrorconection As Integer = 0
            Dim angleBetweencenters As Double = FindAnglefromX(centernodeA, centernodeb)
            Dim anglebetweencentersOpposite As Double = FindAnglefromX(centernodeA, centernodeb) + Math.PI
            If Not AnglesWithinSelected(StationAngleA, StationAngleB, angleDiferrence) Then       'Ακουμπανε και στις 2 all fix by anglediferrence (pi / 8 =22.5)
                If Not AnglesWithinSelected(StationAngleA, StationAngleB + Math.PI, angleDiferrence) Then
                Else
                    If AnglesWithinSelected(StationAngleA, StationAngleB + Math.PI, angleDiferrence) = True Then       'Ακουμπανε και στις 2 all fix by anglediferrence (pi / 8 =22.5)
                        'Skipping
                        If AnglesWithinSelected(StationAngleA, angleBetweencenters, angleDiferrence) Then
                            ReturnErrorconection = 2
                        ElseIf AnglesWithinSelected(StationAngleA, anglebetweencentersOpposite, angleDiferrence) Then
                            ReturnErrorconection = 2

                        End If
                    End If

                End If


            Else
                If AnglesWithinSelected(StationAngleA, StationAngleB, angleDiferrence) = True Then       'Ακουμπανε και στις 2 all fix by anglediferrence (pi / 8 =22.5)
                    If AnglesWithinSelected(StationAngleA, angleBetweencenters, angleDiferrence) Then
                        ReturnErrorconection = 1
                    ElseIf AnglesWithinSelected(StationAngleA, anglebetweencentersOpposite, angleDiferrence) Then
                        ReturnErrorconection = 1

                    End If
                    'End checking angle
                End If
            End If
            Return ReturnErrorconection
        End Function
        ''' <summary>
        ''' Reduces both angles with Mod 2π, which keeps the sign, then compares their plain
        ''' difference with the tolerance. Because angle1 and angle2 are ByRef, the reduced values
        ''' are written back to the caller's variables. Example: 0.1 and 2π + 0.1 reduce to the same
        ''' value and match.
        ''' </summary>
        Public Function AnglesWithinSelected(ByRef angle1 As Double, ByRef angle2 As Double, Optional angleDiferrence As Double = Math.PI / 8) As Boolean
            angle1 = angle1 Mod (2 * Math.PI)          'converting angle to correct angle between few angles that have compatible angles but different iteration.
            angle2 = angle2 Mod (2 * Math.PI)          'converting angle to correct angle between few angles that have compatible angles but different iteration.
            angleDiferrence = angleDiferrence Mod (2 * Math.PI)          'converting angle to correct angle between few angles that have compatible angles but different iteration.
            Dim modAngle As Double = Math.Abs(angle1 - angle2)
            If modAngle <= angleDiferrence Then
                Return True
            End If
            Return False
        End Function

    End Class
    ''' <summary>
    ''' One record per start station, holding StartStationIndex and one indexConnections per line
    ''' option used from that station.
    ''' </summary>
    Public Class indexStations
        Public StartStationIndex As Integer
        Public indexConnections As New List(Of indexConnections)
    End Class
    ''' <summary>
    ''' StartStIndex is the start station's line option, and endindexes lists the end stations
    ''' reachable through it.
    ''' </summary>
    Public Class indexConnections
        Public StartStIndex As Integer
        Public endindexes As New List(Of endindexes)
    End Class
    ''' <summary>
    ''' One end of a connection: the end station and its line option, the compatibility code from
    ''' AnglesAreCompatibleInsideRoad in LinearConnection, and the straight distance between
    ''' reference points. connectionIndexNodes holds the route as intersection indices into
    ''' CadMapperRoads.RoadInterSectionList.
    ''' </summary>
    Public Class endindexes
        Public LinearConnection As Integer = -1
        Public EndStationIndex As Integer
        Public EndStIndex As Integer
        Public ConnectionNodes As New List(Of Node3D)
        Public connectionIndexNodes As New List(Of Integer)
        Public distanseFromnStart As Double = -1
        Public locked As Boolean
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Stores the route list by reference, not as a copy.
        ''' </summary>
        Public Sub New(ByRef Calc As Integer, ByRef distance As Double, ByRef EndStationIndex2 As Integer, ByRef EndStIndex2 As Integer, ByRef retconnectionIndexNodes As List(Of Integer))
            distanseFromnStart = distance
            EndStIndex = EndStIndex2
            EndStationIndex = EndStationIndex2
            Me.connectionIndexNodes = retconnectionIndexNodes
            LinearConnection = Calc
        End Sub
        ''' <summary>
        ''' Replaces the target only for the same compatibility code and a strictly shorter
        ''' distance. Example: with 500 stored, an offer of 420 with the same code replaces it,
        ''' while 600 is ignored. An entry built with the default constructor keeps a distance of
        ''' -1, which no non-negative distance undercuts.
        ''' </summary>
        Public Sub GetValues(ByRef Calc As Integer, ByRef distance As Double, ByRef EndStationIndex2 As Integer, ByRef EndStIndex2 As Integer, ByRef retconnectionIndexNodes As List(Of Integer))
            If LinearConnection = Calc And distance < distanseFromnStart Then
                distanseFromnStart = distance
                EndStIndex = EndStIndex2
                EndStationIndex = EndStationIndex2
                Me.connectionIndexNodes = retconnectionIndexNodes

            End If
        End Sub
    End Class
#End Region
End Module
End Namespace
