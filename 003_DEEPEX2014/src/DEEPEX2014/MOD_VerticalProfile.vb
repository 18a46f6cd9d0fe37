' Models a vertical profile as named collections of segments, each running between two
' station-keyed points, and reads and writes them as XML. SetElevations walks a collection's
' segments in list order. Each start elevation comes from a stored value or from ground minus
' depth, and a connected start is tied to the previous segment's end. Each end comes from its
' point, a slope or the next segment's start, and straight-line slopes are recomputed only once
' every elevation is set. GetElevationPTAtX then asks every segment for a point at a station, and
' the ReadXML methods match child elements by name and skip any other name.
Namespace DEEPEX2014
Public Module MOD_VerticalProfile
    Public Class VerticalAlignmentCollection
        Public Name As String
        Public Segment As New List(Of VerticalAlignmentLine)
        ''' <summary>
        ''' Returns Nothing for a Nothing list; otherwise a new list holding Clone of each
        ''' collection in the same order.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of VerticalAlignmentCollection)) As List(Of VerticalAlignmentCollection)
            If L Is Nothing Then Return Nothing
            CloneList = New List(Of VerticalAlignmentCollection)
            For Each o In L
                CloneList.Add(o.Clone)
            Next
        End Function
        Public Function Clone() As VerticalAlignmentCollection
            Clone = New VerticalAlignmentCollection
            Clone.Name = Name
            For Each o In Segment
                Clone.Segment.Add(o.Clone())
            Next
        End Function
        ''' <summary>
        ''' A Nothing list still writes the empty wrapper tagged ID="List", which ReadXMLlist reads
        ''' back as an empty list; each child gets its zero-based index as ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of VerticalAlignmentCollection), Optional ByRef GENNAME As String = "VerticalAlignmentCollectionList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            If L IsNot Nothing Then
                Dim i As Integer = -1
                For Each o As VerticalAlignmentCollection In L
                    i += 1
                    o.WriteToXML(w, i, "VerticalAlignmentCollection")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Takes the wrapper's child nodes; L is always replaced by a new list, and nodes with any
        ''' other name are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of VerticalAlignmentCollection))
            L = New List(Of VerticalAlignmentCollection)
            For Each oc As Xml.XmlNode In wn
                Select Case oc.LocalName
                    Case "VerticalAlignmentCollection"
                        Dim myObj As New VerticalAlignmentCollection
                        myObj.ReadXML(oc.ChildNodes)
                        L.Add(myObj)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Segment IDs are zero-based positions; ReadXML ignores IDs and restores order from
        ''' document order.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "VerticalAlignmentCollection")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            Dim i As Integer = -1
            For Each o As VerticalAlignmentLine In Segment
                i += 1
                o.WriteToXML(w, i, "VerticalAlignmentLine")
            Next
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            ' Cleared first so reading into an existing collection does not append to old
            ' segments; Name changes only if a Name element is present.
            Segment.Clear()
            For Each oc As Xml.XmlNode In wn
                Select Case oc.LocalName
                    Case "Name"
                        Name = oc.InnerText
                    Case "VerticalAlignmentLine"
                        Dim myObj As New VerticalAlignmentLine
                        myObj.ReadXML(oc.ChildNodes)
                        Segment.Add(myObj)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Labels first start station to last end station, each rounded to one decimal, e.g. 0.04
        ''' and 125.36 give "ST: 0 to 125.4"; an empty collection gives "".
        ''' </summary>
        Public Function GetNamePos() As String
            If Segment.Count = 0 Then Return ""
            Dim S As String = Math.Round(Segment(0).PT1.STATION, 1)
            Dim E As String = Math.Round(Segment(Segment.Count - 1).PT2.STATION, 1)
            Return "ST: " & S & " to " & E
        End Function
        ''' <summary>
        ''' GetElevationPTAtX reads stored POS.Z and slopes, so edits to depths, ground levels,
        ''' slopes or segment order show there only after this has run.
        ''' </summary>
        Public Sub SetElevations()
            VerticalAlignmentLine.SetLineElevations(Segment)
        End Sub
        ''' <summary>
        ''' Bounds are inclusive, so at a station shared by two adjacent segments both add a point;
        ''' returns Nothing, not an empty list, when no segment covers MyX.
        ''' </summary>
        Public Function GetElevationPTAtX(ByRef MyX As Double) As List(Of VerticalAlingmentPT)
            GetElevationPTAtX = New List(Of VerticalAlingmentPT)
            For Each o In Segment
                Dim PT As VerticalAlingmentPT = o.GetElevationAtStation(MyX)
                If PT IsNot Nothing Then GetElevationPTAtX.Add(PT)
            Next
            If GetElevationPTAtX.Count = 0 Then
                Return Nothing
            End If

        End Function

    End Class
    Public Class VerticalAlignmentLine
        ''' <summary>
        ''' When True, SetLineElevations replaces PT1's elevation with the previous segment's end
        ''' elevation; it has no effect on the first segment.
        ''' </summary>
        Public StartIsConnectedToPrevious As Boolean = True
        ''' <summary>
        ''' TYPE_ELEV keeps the stored POS.Z of a point; TYPE_DEPTH sets it to GroundEL - Depth.
        ''' </summary>
        Public TYPE_Z As Integer
        Public Const TYPE_ELEV As Integer = 0
        Public Const TYPE_DEPTH As Integer = 1
        Public PT1 As New VerticalAlingmentPT
        Public PT2 As New VerticalAlingmentPT

        ''' <summary>
        ''' Selects the rule SetElevationsEnd applies to PT2.
        ''' </summary>
        Public END_PT_DEFINITION As Integer
        Public Const END_PT_USE_POINT As Integer = 0
        Public Const END_PT_USE_SLOPE As Integer = 1
        Public Const END_PT_USE_NEXT_PT As Integer = 2
        ''' <summary>
        ''' Grade in percent: an input for END_PT_USE_SLOPE, otherwise overwritten by ComputeSlope
        ''' on straight lines.
        ''' </summary>
        Public SLOPE_PERCENT As Double = 0
        Public TYPE_GENERAL As Integer = 0
        Public Const TYPE_GENERAL_LINE As Integer = 0
        Public Const TYPE_CURVE_SINGLE As Integer = 1

        ''' <summary>
        ''' Read only for TYPE_CURVE_SINGLE; zero or negative falls back to the straight-line call.
        ''' </summary>
        Public Radius As Double = 0
        Public Function Clone() As VerticalAlignmentLine
            Clone = New VerticalAlignmentLine
            Clone.StartIsConnectedToPrevious = StartIsConnectedToPrevious
            Clone.TYPE_Z = TYPE_Z
            Clone.PT1 = PT1.Clone
            Clone.PT2 = PT2.Clone()
            Clone.END_PT_DEFINITION = END_PT_DEFINITION
            Clone.SLOPE_PERCENT = SLOPE_PERCENT
            Clone.Radius = Radius
            Clone.TYPE_GENERAL = TYPE_GENERAL
        End Function
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "VerticalAlignmentLine")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Values are written through implicit string conversion, and ReadXML converts
            ' InnerText back the same way.
            w.WriteElementString("StartIsConnectedToPrevious", StartIsConnectedToPrevious)
            w.WriteElementString("TYPE_Z", TYPE_Z)

            w.WriteElementString("END_PT_DEFINITION", END_PT_DEFINITION)
            w.WriteElementString("SLOPE_PERCENT", SLOPE_PERCENT)

            PT1.WriteToXML(w, "PT1", "PT1")
            PT2.WriteToXML(w, "PT2", "PT2")
            w.WriteElementString("TYPE_GENERAL", TYPE_GENERAL)
            w.WriteElementString("Radius", Radius)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills this instance in place: absent elements leave current field values, and PT1/PT2
        ''' are read into the existing point objects.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each oc As Xml.XmlNode In wn
                Select Case oc.LocalName
                    Case "StartIsConnectedToPrevious"
                        StartIsConnectedToPrevious = oc.InnerText
                    Case "TYPE_Z"
                        TYPE_Z = oc.InnerText
                    Case "END_PT_DEFINITION"
                        END_PT_DEFINITION = oc.InnerText

                    Case "SLOPE_PERCENT"
                        SLOPE_PERCENT = oc.InnerText

                    Case "PT1"
                        PT1.ReadXML(oc.ChildNodes)
                    Case "PT2"
                        PT2.ReadXML(oc.ChildNodes)
                    Case "TYPE_GENERAL"
                        TYPE_GENERAL = oc.InnerText

                    Case "Radius"
                        Radius = oc.InnerText
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Elevations are set first, in list order, because a line's end may come from the next
        ''' line's start; slopes follow in a second pass, once both ends of every line are set.
        ''' </summary>
        Public Shared Sub SetLineElevations(ByRef L As List(Of VerticalAlignmentLine))
            Dim vEnd As Integer = L.Count - 1
            For i = 0 To vEnd
                L(i).SetElevationsStart()
                If i > 0 Then
                    ' Runs after SetElevationsStart, so a connected start overrides a
                    ' depth-derived one; the previous PT2 was already set in iteration i-1.
                    If L(i).StartIsConnectedToPrevious Then
                        L(i).PT1.POS.Z = L(i - 1).PT2.POS.Z
                    End If
                End If
                ' Every line that has a next line receives it here; the last line gets Nothing.
                If i < vEnd Then
                    L(i).SetElevationsEnd(L(i + 1))
                Else
                    L(i).SetElevationsEnd(Nothing)
                End If
            Next
            For Each o In L
                o.ComputeSlope()
            Next
        End Sub
        ''' <summary>
        ''' TYPE_ELEV and any unknown TYPE_Z leave PT1.POS.Z as stored.
        ''' </summary>
        Public Sub SetElevationsStart()
            Select Case TYPE_Z
                Case TYPE_ELEV
                    'nothing
                Case TYPE_DEPTH
                    PT1.POS.Z = PT1.GroundEL - PT1.Depth
            End Select
        End Sub
        ''' <summary>
        ''' Same rule as the parameterless overload, but the caller supplies the ground elevation
        ''' instead of PT1.GroundEL.
        ''' </summary>
        Public Sub SetElevationsStart(ByRef GroundEL As Double)
            Select Case TYPE_Z
                Case TYPE_ELEV
                    'nothing
                Case TYPE_DEPTH
                    PT1.POS.Z = GroundEL - PT1.Depth
            End Select
        End Sub
        Public Sub SetElevationsEnd(ByRef oStartPT As VerticalAlignmentLine)
            Select Case END_PT_DEFINITION
                Case END_PT_USE_POINT
                    Select Case TYPE_Z
                        Case TYPE_ELEV
                            'nothing
                        Case TYPE_DEPTH
                            PT2.POS.Z = PT2.GroundEL - PT2.Depth
                    End Select
                Case END_PT_USE_SLOPE
                    ' E.g. PT1.Z=100, SLOPE_PERCENT=2, stations 0 to 50: 100+2*50/100=101.
                    PT2.POS.Z = PT1.POS.Z + SLOPE_PERCENT * (PT2.STATION - PT1.STATION) / 100
                Case END_PT_USE_NEXT_PT
                    ' The slope result is kept only when there is no next line (the last segment);
                    ' otherwise the next line's start elevation is computed and copied over it.
                    PT2.POS.Z = PT1.POS.Z + SLOPE_PERCENT * (PT2.STATION - PT1.STATION) / 100
                    If oStartPT IsNot Nothing Then
                        oStartPT.SetElevationsStart()
                        PT2.POS.Z = oStartPT.PT1.POS.Z
                    End If

            End Select

        End Sub
        Public Sub ComputeSlope()
            ' Slope-defined lines keep their slope as input.
            If END_PT_DEFINITION = END_PT_USE_SLOPE Then Exit Sub
            If TYPE_GENERAL = TYPE_GENERAL_LINE Then
                ' E.g. Z 100 to 101 over stations 0 to 50 gives 2; equal stations make the Double
                ' division return infinity or NaN, not an exception. Curves keep their stored
                ' slope.
                SLOPE_PERCENT = 100 * (PT2.POS.Z - PT1.POS.Z) / (PT2.STATION - PT1.STATION)
            End If
        End Sub
        Public Function GetElevationAtStation(ByRef MyX As Double) As VerticalAlingmentPT

            ' With PT1.STATION greater than PT2.STATION, these two checks return Nothing for every
            ' MyX.
            If MyX < PT1.STATION Then Return Nothing
            If MyX > PT2.STATION Then Return Nothing

            GetElevationAtStation = New VerticalAlingmentPT
            GetElevationAtStation.STATION = MyX
            GetElevationAtStation.POS.Z = GetElevationAtStationBase(MyX)
            ' X and Y always use the end values with the same station pair as a straight line, so
            ' the curve case affects only Z.
            GetElevationAtStation.POS.X = Mod_Math.Find_VALinBetweenX(MyX, PT1.STATION, PT1.POS.X, PT2.STATION, PT2.POS.X)
            GetElevationAtStation.POS.Y = Mod_Math.Find_VALinBetweenX(MyX, PT1.STATION, PT1.POS.Y, PT2.STATION, PT2.POS.Y)
        End Function
        Public Function GetElevationAtStationBase(ByRef MyX As Double) As Double
            ' Any other TYPE_GENERAL leaves the Select and the function returns the Double default
            ' 0.
            Select Case TYPE_GENERAL
                Case TYPE_GENERAL_LINE
                    Return Mod_Math.Find_VALinBetweenX(MyX, PT1.STATION, PT1.POS.Z, PT2.STATION, PT2.POS.Z)
                Case TYPE_CURVE_SINGLE
                    If Radius <= 0 Then
                        Return Mod_Math.Find_VALinBetweenX(MyX, PT1.STATION, PT1.POS.Z, PT2.STATION, PT2.POS.Z)
                    Else
                        Dim L As Double = Math.Abs(PT2.STATION - PT1.STATION)
                        ' The arc is used only when the span is at most twice the radius; longer
                        ' spans use the straight-line call.
                        If L <= (Radius * 2) Then
                            ' Uses PT1's own SLOPE_PERCENT as the start tangent, not the line's;
                            ' Atan lies in (-π/2, π/2), so ALPHA falls in (0, π), its sine is
                            ' positive and the centre sits above PT1.
                            Dim ALPHA As Double = Math.Atan(PT1.SLOPE_PERCENT / 100)
                            ALPHA += Math.PI / 2
                            Dim PTCE As New Node3D
                            PTCE.X = PT1.STATION + Radius * Math.Cos(ALPHA)
                            PTCE.Z = PT1.POS.Z + Radius * Math.Sin(ALPHA)
                            ' Example: slope 0, Radius 100, PT1 at station 0 with Z 10 gives
                            ' centre (0, 110); MyX 60 gives DX 60, Asin(0.6), |Cos| 0.8, so Z =
                            ' 110 - 80 = 30.
                            Dim DX As Double = MyX - PTCE.X
                            ' |DX| greater than Radius makes Asin return NaN; only PT1 and Radius
                            ' shape the arc, and PT2.POS.Z is not read here.
                            Dim ALPHA2 As Double = Math.Asin(DX / Radius)
                            If PTCE.Z > PT1.POS.Z Then
                                Return PTCE.Z - Radius * Math.Abs(Math.Cos(ALPHA2))
                            Else
                                Return PTCE.Z + Radius * Math.Abs(Math.Cos(ALPHA2))
                            End If
                        Else
                            Return Mod_Math.Find_VALinBetweenX(MyX, PT1.STATION, PT1.POS.Z, PT2.STATION, PT2.POS.Z)
                        End If
                    End If
            End Select

        End Function
    End Class
    Public Class VerticalAlingmentPT
        ''' <summary>
        ''' Used with GroundEL when the owning line's TYPE_Z is TYPE_DEPTH.
        ''' </summary>
        Public Depth As Double
        Public STATION As Double
        ''' <summary>
        ''' Read by the single-curve case as the start tangent's grade.
        ''' </summary>
        Public SLOPE_PERCENT As Double
        Public GroundEL As Double
        Public POS As New Node3D
        Public Function Clone() As VerticalAlingmentPT
            Clone = New VerticalAlingmentPT
            Clone.Depth = Depth
            Clone.STATION = STATION
            Clone.SLOPE_PERCENT = SLOPE_PERCENT
            Clone.GroundEL = GroundEL
            Clone.POS = POS.Clone()
        End Function
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "VerticalAlignmentPT")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Depth", Depth)
            w.WriteElementString("STATION", STATION)
            w.WriteElementString("SLOPE_PERCENT", SLOPE_PERCENT)
            w.WriteElementString("GroundEL", GroundEL)

            WriteNode3DToXML(w, POS, "POS", "PT")
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each oc As Xml.XmlNode In wn
                Select Case oc.LocalName
                    Case "Depth"
                        Depth = oc.InnerText
                    Case "STATION"
                        STATION = oc.InnerText
                    Case "SLOPE_PERCENT"
                        SLOPE_PERCENT = oc.InnerText
                    Case "GroundEL"
                        GroundEL = oc.InnerText
                    Case "POS"
                        ' Receives the POS element itself, not its ChildNodes as PT1 and PT2 do.
                        ReadNode3DFromXML(oc, POS)
                End Select
            Next
        End Sub

    End Class
End Module
End Namespace
