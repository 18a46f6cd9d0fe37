' Turns an alignment's vertex list into a dense plan polyline, and saves or loads a
' SubwayAlignment as XML. GenereratePathPointList walks Points in order. A Shape 0 vertex goes in
' as a straight corner. A Shape 1 vertex becomes the point on a circular arc that ArcPoints
' samples between its neighbours; AddLimitedArchPoints trims that arc when the curve ends the
' alignment. GenerateNodes wraps the walk so that any exception yields Nothing. WriteToXML and
' ReadXML share one set of element names, and WriteXMLlist numbers each alignment of a list by its
' index.
Imports DEEPEX2014.MOD_ALIGNMENT
Imports DEEPEX2014.MOD_EXPORT_IMPORT
Imports DEEPEX2014.MOD_FOLDER_OPERATIONS
Imports DEEPEX2014.MOD_SubwayAlignment
Imports DEEPEX2014.YieldPointLink
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment


    ''' <summary>STORES PROPERTIES OF SUBWAY ALIGNMENT</summary>
    Partial Public Class SubwayAlignment

        ''' <summary>
        ''' Builds the path starting from Points(0), so at least one point is required. Each new
        ''' node is compared with the last entry of Result so that coincident neighbours are not
        ''' stored twice. Example: shapes 0, 1, 0 give P0, then the arc from P0 through P1 to P2
        ''' with its first node dropped as a repeat of P0. The loop then ends because the arc
        ''' consumed P2.
        ''' </summary>
        Public Function GenereratePathPointList() As List(Of Node3D)
            Dim I As Integer
            Dim Result As New List(Of Node3D)
            Result.Add(Points(0).Point.Clone)
            For I = 1 To Points.Count - 1
                ' Index of the last stored node; it is refreshed after AddRange because an arc
                ' appends many nodes at once.
                Dim previousnodeindex As Integer = Result.Count - 1

                Select Case Points(I).Shape

                    ' A straight vertex is added only when NodesMatchPlan says it differs from the
                    ' last stored node.
                    Case 0

                        If NodesMatchPlan(Result(previousnodeindex), Points(I).Point) = False Then
                            Result.Add(Points(I).Point.Clone)
                        End If

                    Case 1


                        'LAST POINT
                        If I < Points.Count - 1 Then
                            ' Interior arc vertex: Points(I-1) and Points(I+1) are the arc ends,
                            ' and Points(I) is the point the curve passes through.
                            If Points(I).Shape = 1 Then
                                Try

                                    ' ArcPoints returns Nothing for collinear or coincident
                                    ' vertices. Indexing that on the next line throws, and the
                                    ' Catch then stores Points(I) as a plain corner without
                                    ' advancing I, so Points(I+1) is handled on the next pass.
                                    Dim _ArcPointList As List(Of Node3D) = ArcPoints(Points(I - 1).Point.Clone, Points(I + 1).Point.Clone, Points(I).Point.Clone, Points(I).Shape, Multiplier)


                                    ' Drops the arc's first node when it repeats the node already
                                    ' at the end of Result, normally Points(I-1).
                                    If NodesMatchPlan(Result(previousnodeindex), _ArcPointList(0)) = True Then
                                        _ArcPointList.RemoveAt(0)
                                    End If

                                    Result.AddRange(_ArcPointList)

                                    previousnodeindex = Result.Count - 1

                                    ' The last sampled arc node lies on the end angle, so
                                    ' Points(I+1) is usually matched here and not added again.
                                    If NodesMatchPlan(Result(previousnodeindex), Points(I + 1).Point) = False Then
                                        Result.Add(Points(I + 1).Point.Clone)
                                    End If

                                    ' Advancing the loop variable consumes Points(I+1) as the arc
                                    ' end, so its own Shape is never examined. A Shape 1 vertex
                                    ' right after an arc is therefore treated only as that arc's
                                    ' end.
                                    I = I + 1

                                Catch ex As Exception
                                    'SOMETIMES YIELD CALCULS CRASHES

                                    Result.Add(Points(I).Point.Clone)

                                End Try
                            Else

                                Result.Add(Points(I).Point.Clone)

                            End If

                        Else


                            ' Final vertex with Shape 1. With at least three points, the arc is
                            ' rebuilt through Points(I-2), Points(I-1) and Points(I). Only the
                            ' part beyond Points(I-1) is appended, so the path already stored up
                            ' to Points(I-1) stays unchanged.
                            If Points.Count - 1 > 1 Then

                                Dim _ArcPointList As List(Of Node3D) = ArcPoints(Points(I - 2).Point.Clone, Points(I).Point.Clone, Points(I - 1).Point.Clone, Points(I).Shape, Multiplier)

                                'collect arc points between i-1 and i

                                AddLimitedArchPoints(Result, _ArcPointList, Points(I - 1).Point)

                                previousnodeindex = Result.Count - 1

                                If NodesMatchPlan(Result(previousnodeindex), Points(I).Point) = False Then
                                    Result.Add(Points(I).Point.Clone)
                                End If

                            Else

                                ' With only two points there is no third vertex to define a
                                ' circle, so the end is joined straight.
                                Result.Add(Points(I).Point.Clone)

                            End If

                        End If

                End Select



            Next

            Return Result

        End Function

        ''' <summary>
        ''' Appends to v every node of Points3 that follows the first node NodesMatchPlan pairs with
        ''' PointToMatch. The matching node itself is left out because v already ends there. If
        ''' nothing matches, v is unchanged. It has no return type and no Return, so it yields
        ''' Nothing and is called as a statement. Example: Points3 = A, B, M, C, D with PointToMatch
        ''' M appends C and D.
        ''' </summary>
        Public Shared Function AddLimitedArchPoints(ByRef v As List(Of Node3D), ByRef Points3 As List(Of Node3D), ByRef PointToMatch As Node3D)

            Dim intStartIndex As Integer = -1

            For ip As Integer = 0 To Points3.Count - 1

                If NodesMatchPlan(PointToMatch, Points3(ip)) = True Then
                    intStartIndex = ip
                    Exit For
                End If
            Next

            If intStartIndex >= 0 Then

                For ip As Integer = intStartIndex + 1 To Points3.Count - 1
                    v.Add(Points3(ip))
                Next
            End If

        End Function

        ''' <summary>
        ''' Alternative path builder that stores the Points nodes themselves rather than clones. It
        ''' tracks arcs through the ArcNumber field, which it overwrites and which WriteToXML saves.
        ''' </summary>
        Public Function GenereratePathPointList_OLD() As List(Of Node3D)
            Dim I As Integer

            Dim Result As New List(Of Node3D)
            Result.Add(Points(0).Point)
            For I = 1 To Points.Count - 1
                If Points(I).Shape = 0 And Points(I - 1).Shape = 1 And I >= 2 Then
                    Result.Add(Points(I).Point)
                    ArcNumber = 0
                ElseIf Points(I).Shape = 0 Then
                    Result.Add(Points(I).Point)
                    ArcNumber = 0
                ElseIf Points(I).Shape = 1 AndAlso I < Points.Count - 1 AndAlso Points(I + 1).Shape = 1 Then
                    If ArcNumber = 0 Then

                        Dim _ArcPointList As List(Of Node3D) = ArcPoints(Points(I - 1).Point, Points(I).Point, Points(I + 1).Point, Points(I).Shape, Multiplier)

                        ' The first arc node is dropped when its X and Y equal those of the last
                        ' stored node after rounding to 7 decimals.
                        If Math.Round(_ArcPointList(0).X, 7) = Math.Round(Result(Result.Count - 1).X, 7) Then

                            If Math.Round(_ArcPointList(0).Y, 7) = Math.Round(Result(Result.Count - 1).Y, 7) Then
                                _ArcPointList.RemoveAt(0)
                            End If

                        End If

                        Result.AddRange(_ArcPointList)
                        ArcNumber = 1

                    ElseIf ArcNumber = 1 Then
                        ' For a following arc (ArcNumber = 1), the start is taken two vertices
                        ' back, from Points(I-2).
                        Dim _ArcPointList As List(Of Node3D) = ArcPoints(Points(I - 2).Point, Points(I).Point, Points(I + 1).Point, Points(I).Shape, Multiplier)

                        If Math.Round(_ArcPointList(0).X, 7) = Math.Round(Result(Result.Count - 1).X, 7) Then

                            If Math.Round(_ArcPointList(0).Y, 7) = Math.Round(Result(Result.Count - 1).Y, 7) Then
                                _ArcPointList.RemoveAt(0)
                            End If

                        End If

                        Result.AddRange(_ArcPointList)
                        ArcNumber = 1
                    ElseIf ArcNumber = 1 And Points.Count - 1 = I Then

                        Result.Add(Points(I).Point)
                        ArcNumber = 1

                    End If
                    I = I + 1
                End If
            Next

            Return Result

        End Function

        ''' <summary>
        ''' Returns the path from GenereratePathPointList, or Nothing when that throws, because the
        ''' Catch swallows the error and there is no other Return. Callers must handle Nothing.
        ''' </summary>
        Public Function GenerateNodes() As List(Of Node3D)

            Try
                Return GenereratePathPointList()
            Catch
            End Try

        End Function

        ''' <summary>
        ''' Samples a circular arc through three plan points. With alignment 1 it solves for the
        ''' circle and samples angles from the start to the end on the side that contains the mid
        ''' point. It returns the start node, the samples, and pointMID inserted among them, with Z
        ''' interpolated linearly. Any other alignment value yields only the start node, and an
        ''' impossible circle yields Nothing. With no declared return type, callers receive an
        ''' Object holding the list.
        ''' </summary>
        Public Shared Function ArcPoints(ByRef pointSTART As Node3D, ByRef pointEND As Node3D, ByRef pointMID As Node3D, ByRef alignment As Integer, ByRef pointsMultiplier As Integer)

            Dim x1 As Double = pointSTART.X
            Dim y1 As Double = pointSTART.Y
            Dim x2 As Double = pointEND.X
            Dim y2 As Double = pointEND.Y
            Dim x3 As Double = pointMID.X
            Dim y3 As Double = pointMID.Y
            Dim xdata_circum As New List(Of Double)
            Dim ydata_circum As New List(Of Double)
            Dim resultData As New List(Of Node3D)

            If alignment = 1 Then 'counter-clockwise
                'Find equation of a circle
                Dim a As Double = 2 * (x1 - x2)
                ' a, b and e come from equating the squared distances from the centre to start and
                ' end; c, d and f do the same for start and mid. Example: (1,0), (-1,0), (0,1)
                ' give a=4, b=0, c=2, d=-2, e=0, f=0, hence centre (0,0) and radius 1.
                Dim b As Double = 2 * (y1 - y2)
                Dim c As Double = 2 * (x1 - x3)
                Dim d As Double = 2 * (y1 - y3)
                Dim e As Double = Math.Pow(x1, 2) - Math.Pow(x2, 2) + Math.Pow(y1, 2) - Math.Pow(y2, 2)
                Dim f As Double = Math.Pow(x1, 2) - Math.Pow(x3, 2) + Math.Pow(y1, 2) - Math.Pow(y3, 2)

                Dim centerx As Double
                Dim centery As Double
                Dim radius As Double
                Dim StartAngle As Double
                Dim EndAngle As Double
                Dim MidAngle As Double

                Dim DivisionAngle1 As Integer
                Dim DivisionAngle2 As Double

                'PROBABIRI SIMPLIFICUINGD
                centery = ((a * f) - (c * e)) / ((a * d) - (b * c))
                ' Cramer's rule on a*cx + b*cy = e and c*cx + d*cy = f. For collinear points the
                ' determinant a*d - b*c is zero, and the floating division gives NaN or Infinity
                ' instead of throwing.
                centerx = ((e * d) - (b * f)) / ((a * d) - (b * c))

                'Find Radius

                radius = Math.Sqrt(Math.Pow((x1 - centerx), 2) + Math.Pow((y1 - centery), 2))

                'finds the center of the circle
                centery = ((a * f) - (c * e)) / ((a * d) - (b * c))
                centerx = ((e * d) - (b * f)) / ((a * d) - (b * c))

                ' Without a finite radius the function returns Nothing; the midpoint values added
                ' just before are not read.
                If Double.IsNaN(radius) = True Or Double.IsInfinity(radius) = True Then
                    xdata_circum.Add((x1 + x2) / 2)
                    ydata_circum.Add((y1 + y2) / 2)
                    Return Nothing
                End If

                'Find Angle from center of circle
                StartAngle = Math.Atan2(y1 - centery, x1 - centerx)
                ' Negative Atan2 results are shifted by 2π so that all three angles lie in [0, 2π)
                ' and can be compared as plain numbers.
                If StartAngle < 0 Then
                    StartAngle = StartAngle + 6.283185307179586
                End If
                EndAngle = Math.Atan2(y2 - centery, x2 - centerx)
                If EndAngle < 0 Then
                    EndAngle = EndAngle + 6.283185307179586
                End If
                MidAngle = Math.Atan2(y3 - centery, x3 - centerx)
                If MidAngle < 0 Then
                    MidAngle = MidAngle + 6.283185307179586
                End If


                'PREVENIRE NOD SCURTE SAU LUNGI

                'NODUL DE MIJLOC NU ESTE INTERMEDIAR 
                If MidAngle > Math.Max(EndAngle, StartAngle) Or MidAngle < Math.Min(EndAngle, StartAngle) Then
                    'DAR SE ASIGURA CA NODURILE MINIMALE SUNT BUNE

                    Dim ValidationDivision As Integer = CInt(Math.Max(7, (Math.Ceiling(((((6.283185307179586) - Math.Abs(EndAngle - StartAngle)) / 2 / (3.14) * 360) / 15) * pointsMultiplier))))

                    ' The mid angle lies outside the span between start and end, so the arc goes
                    ' the other way round, sweeping 2π - |EndAngle - StartAngle|. The sign makes
                    ' the angle fall from StartAngle when EndAngle is larger and rise otherwise,
                    ' so the sweep crosses 0 and lands on EndAngle modulo 2π. Example: start 0.5,
                    ' end 6.0, mid 0.2 sweeps about 0.783 down to -0.283, which is 6.0 on the
                    ' circle.
                    For I As Integer = 1 To ValidationDivision
                        Dim ValidationDivisionSign As Double = 1
                        If EndAngle > StartAngle Then
                            ValidationDivisionSign = -1
                        End If
                        Dim ValidationDivisionAngle As Double = StartAngle + ((ValidationDivisionSign * I / CDbl(ValidationDivision)) * (6.283185307179586 - (Math.Abs(EndAngle - StartAngle))))
                        xdata_circum.Add(centerx + Math.Cos(ValidationDivisionAngle) * radius)
                        ydata_circum.Add(centery + Math.Sin(ValidationDivisionAngle) * radius)
                    Next
                    'NODUL ARE CELSIFICATE MAI MULTE NODURI
                Else
                    ' Allows one segment per roughly 15 degrees of sweep, scaled by
                    ' pointsMultiplier and never fewer than 7; dividing by 2 * 3.14 and
                    ' multiplying by 360 turns radians into approximate degrees. Example: a sweep
                    ' of π/2 gives 90.05 / 15 = 6.003, rounded up to 7; with multiplier 2 it gives
                    ' 13.
                    DivisionAngle1 = CInt(Math.Max(7, (Math.Ceiling((((Math.Abs(EndAngle - StartAngle)) / 2 / (3.14) * 360) / 15) * pointsMultiplier))))

                    ' Samples start at I = 1, so the start angle itself is not sampled (the start
                    ' node is added separately) and the last sample sits exactly on EndAngle.
                    For I As Integer = 1 To DivisionAngle1
                        DivisionAngle2 = StartAngle + ((I / CDbl(DivisionAngle1)) * (EndAngle - StartAngle))
                        xdata_circum.Add(centerx + Math.Cos(DivisionAngle2) * radius)
                        ydata_circum.Add(centery + Math.Sin(DivisionAngle2) * radius)
                    Next

                End If

            End If


            'FIND WHICH NODE IS THE CLOSEST TO MIDDLE POINT
            Dim DistanceList As New List(Of Double)

            Dim ValueAtMINDISTANCE As Double
            Dim IndexAtMINDISTANCE As Integer = -1

            ' The output begins with the start node. DistanceList(j) holds the Node_DistancePlan
            ' distance from resultData(j) to pointMID.
            resultData.Add(pointSTART.Clone)

            DistanceList.Add(Mod_Math.Node_DistancePlan(resultData(0), pointMID))
            ValueAtMINDISTANCE = DistanceList(0)
            IndexAtMINDISTANCE = 0

            For I As Integer = 0 To xdata_circum.Count - 1

                Dim _NODE As New Node3D

                If I = xdata_circum.Count Then
                    _NODE = pointEND.Clone
                Else
                    _NODE.X = xdata_circum(I)
                    _NODE.Y = ydata_circum(I)
                End If

                ' Z varies linearly with the sample index, from the start Z at the first sample to
                ' the end Z at the last. There are at least 7 samples here, so the divisor is
                ' non-zero.
                _NODE.Z = pointSTART.Z + ((pointEND.Z - pointSTART.Z) * I / CDbl(xdata_circum.Count - 1))

                DistanceList.Add(Mod_Math.Node_DistancePlan(_NODE, pointMID))

                If IndexAtMINDISTANCE < 0 Then

                    IndexAtMINDISTANCE = 0
                    ValueAtMINDISTANCE = DistanceList(0)

                Else

                    ' DistanceList(I) belongs to resultData(I), the node stored on the previous
                    ' pass. The last sample is therefore never chosen, which keeps
                    ' IndexAtMINDISTANCE + 1 in range below.
                    If DistanceList(I) < ValueAtMINDISTANCE Then
                        ValueAtMINDISTANCE = DistanceList(I)
                        IndexAtMINDISTANCE = I
                    End If

                End If

                resultData.Add(_NODE)

            Next

            ' When the start node is nearest, pointMID is not inserted. Otherwise pointMID goes
            ' before the nearest node if the previous pair's distance sum is lower or equal, and
            ' after it otherwise. Example: distances 5, 3, 1, 2, 4 put the nearest node at index 2
            ' with sums 4 and 3, so pointMID is inserted at index 3.
            If IndexAtMINDISTANCE > 0 Then

                Dim _DIST_MIN As Double = DistanceList(IndexAtMINDISTANCE - 1) + DistanceList(IndexAtMINDISTANCE)
                Dim _DIST_MAX As Double = DistanceList(IndexAtMINDISTANCE) + DistanceList(IndexAtMINDISTANCE + 1)

                If _DIST_MIN > _DIST_MAX Then

                    IndexAtMINDISTANCE = IndexAtMINDISTANCE + 1

                End If

                resultData.Insert(IndexAtMINDISTANCE, pointMID.Clone)

            End If

            Return resultData

        End Function


        ''' <summary>
        ''' Writes one wrapper element named GenName with ID "List", then one SubwayAlignment
        ''' element per item, whose ID is its zero-based list index. A Nothing list produces an
        ''' empty wrapper.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SubwayAlignment), Optional ByRef GenName As String = "SubwayAlignmentList")

            w.WriteStartElement(GenName)
            w.WriteAttributeString("ID", "List")
            If L Is Nothing = False Then
                Dim COUNTER As Integer = -1
                For Each Item In L
                    COUNTER += 1
                    Item.WriteToXML(w, COUNTER)
                Next
            End If
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' The element names written here are the ones ReadXML matches, so a rename must be made in
        ''' both places. Numbers and booleans become strings by implicit conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SubwayAlignment")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("Multiplier", Multiplier)
            w.WriteElementString("ArcNumber", ArcNumber)

            AlignmentNode.WriteXMLlist(w, Points, "Points")

            StationTemplate.WriteXMLlist(w, Stations, "Stations")

            ' The colour is stored as its signed ARGB integer; an opaque colour has alpha 255 and
            ' so appears as a negative number.
            w.WriteElementString("MyColor", MyColor.ToArgb)
            w.WriteElementString("IsLocked", IsLocked)

            MOD_VerticalProfile.VerticalAlignmentCollection.WriteXMLlist(w, VerticalProfiles, "VerticalProfiles")

            SubwayConstructionSection.WriteXMLlist(w, ConstructionSections, "ConstructionSections")

            w.WriteElementString("GeoSectionTag", GeoSectionTag)
            w.WriteElementString("IsExisting", IsExisting)
            w.WriteElementString("Type", TYPE)
            w.WriteElementString("ExamineDisplacements", ExamineDisplacements)
            w.WriteElementString("UTILITY_SUBTYPE", UTILITY_SUBTYPE)
            w.WriteElementString("DiameterDX", DiameterDX)
            w.WriteElementString("DiameterDXdrilling", DiameterDXdrilling)

            w.WriteElementString("MAT_TYPE", MAT_TYPE)
            w.WriteElementString("PercentCondition", PercentCondition)
            w.WriteElementString("DamageProfileTag", DamageProfileTag)
            w.WriteElementString("SegmentTypLength", SegmentTypLength)

            w.WriteElementString("TunnelConstructionType", TunnelConstructionType)
            w.WriteElementString("TunnelPurpose", TunnelPurpose)

            w.WriteElementString("OperationalProfileTag", OperationalProfileTag)
            w.WriteElementString("YearsInService", YearsInService)

            StageManager.WriteToXML(w, "StageManager", "StageManager")

            HYDsettings.WriteToXML(w, "HYDsettings", "HYDsettings")

            w.WriteElementString("UtilitySectionTag", UtilitySectionTag)

            w.WriteElementString("DiameterBorePipe", DiameterBorePipe)

            w.WriteElementString("UseVerticalProfiles", UseVerticalProfiles)

            w.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Reads the child elements of one SubwayAlignment node in any order, dispatching on
        ''' LocalName. Unknown names are ignored, and absent ones leave the current value in place.
        ''' CInt, CDbl and CBool throw on text they cannot convert, leaving the fields read before
        ''' that element already assigned.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            For Each xmlItem As XmlNode In wn

                Select Case xmlItem.LocalName

                    Case "Name"

                        Name = xmlItem.InnerText

                    Case "TAG"

                        TAG = xmlItem.InnerText

                    Case "Multiplier"

                        Multiplier = CInt(xmlItem.InnerText)
                    Case "ArcNumber"

                        ArcNumber = CInt(xmlItem.InnerText)

                    Case "Points"
                        AlignmentNode.ReadXMLlist(xmlItem.ChildNodes, Points)

                    Case "Stations"

                        StationTemplate.ReadXMLlist(xmlItem.ChildNodes, Stations)

                    Case "MyColor"

                        Dim CONVERTER As Integer = CInt(xmlItem.InnerText)
                        ' Rebuilds the colour from the integer written by WriteToXML, including
                        ' negative values.
                        MyColor = Color.FromArgb(CONVERTER)

                    Case "IsLocked"

                        IsLocked = CBool(xmlItem.InnerText)
                    Case "VerticalProfiles"

                        VerticalAlignmentCollection.ReadXMLlist(xmlItem.ChildNodes, VerticalProfiles)

                    Case "ConstructionSections"

                        SubwayConstructionSection.ReadXMLlist(xmlItem.ChildNodes, ConstructionSections)

                    Case "GeoSectionTag"

                        GeoSectionTag = xmlItem.InnerText

                    Case "IsExisting"

                        IsExisting = CBool(xmlItem.InnerText)

                    Case "Type"
                        TYPE = CInt(xmlItem.InnerText)

                    Case "ExamineDisplacements"

                        ExamineDisplacements = CInt(xmlItem.InnerText)

                    Case "UTILITY_SUBTYPE"

                        UTILITY_SUBTYPE = CInt(xmlItem.InnerText)

                    Case "DiameterDX"

                        ' CDbl parses with the current culture, matching the implicit conversion
                        ' used when writing.
                        DiameterDX = CDbl(xmlItem.InnerText)

                    Case "DiameterDXdrilling"

                        DiameterDXdrilling = CDbl(xmlItem.InnerText)

                    Case "MAT_TYPE"
                        MAT_TYPE = CInt(xmlItem.InnerText)
                    Case "PercentCondition"
                        PercentCondition = CDbl(xmlItem.InnerText)
                    Case "DamageProfileTag"
                        DamageProfileTag = xmlItem.InnerText
                    Case "SegmentTypLength"
                        SegmentTypLength = CDbl(xmlItem.InnerText)
                    Case "TunnelConstructionType"

                        TunnelConstructionType = CInt(xmlItem.InnerText)

                    Case "TunnelPurpose"

                        TunnelPurpose = CInt(xmlItem.InnerText)

                    Case "OperationalProfileTag"

                        OperationalProfileTag = xmlItem.InnerText

                    Case "YearsInService"

                        YearsInService = CInt(xmlItem.InnerText)

                    Case "StageManager"
                        StageManager.ReadXML(xmlItem.ChildNodes)

                    Case "HYDsettings"
                        HYDsettings.ReadXML(xmlItem.ChildNodes)

                    Case "UtilitySectionTag"

                        UtilitySectionTag = xmlItem.InnerText

                    Case "DiameterBorePipe"

                        DiameterBorePipe = CDbl(xmlItem.InnerText)

                    Case "UseVerticalProfiles"

                        UseVerticalProfiles = CBool(xmlItem.InnerText)
                End Select

            Next
        End Sub

    End Class

End Module
End Namespace
