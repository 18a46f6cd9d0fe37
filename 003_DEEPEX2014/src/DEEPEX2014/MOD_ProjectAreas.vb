' Hit-tests, draws, copies and saves project areas, each made of an outer PointPerimeter plus a
' list of inner hole perimeters. A perimeter keeps two point lists: PT in local plan units and
' PT_GLOBAL with x as longitude and y as latitude. Its Type picks which list is drawn or edited.
' Each draw rebuilds the perimeter's DetectPath geometry, which DetectAreas3D and
' DetectProjectArea then query through DetectPath.IsDetected. ProjectArea.WriteToXML and ReadXML
' use the same element names, and writeToXMLString and readXMLString wrap one area in a
' ProjectRegion root.
Imports System.Text
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_ProjectAreas
    ''' <summary>
    ''' Returns the indices of every area whose perimeter contains (MyX, MyY), or Nothing when STR
    ''' is Nothing, empty or nothing is hit. Afterwards only the hit areas are selected.
    ''' ChangeHasOccured is only ever set to True, never cleared, so the caller must reset it.
    ''' </summary>
    Public Function DetectAreas3D(ByRef STR As List(Of ProjectArea), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Array
        If STR Is Nothing Then Exit Function
        Dim AR() As Integer

        Dim ID As Integer
        ' Snapshot of the previous selection state, compared in the last loop to detect a change.
        Dim OLDSELS(STR.Count - 1) As Boolean
        Dim AreaSelected As Integer = -1
        For ID = 0 To STR.Count - 1
            OLDSELS(ID) = STR.Item(ID).Perimeter.DetectPath.IsSelected
            STR.Item(ID).Perimeter.DetectPath.IsSelected = False
        Next

        For ID = 0 To STR.Count - 1
            ' A failing hit test is swallowed and that area simply counts as not hit.
            Try
                If STR.Item(ID).Perimeter.DetectPath.IsDetected(MyX, MyY) = True Then
                    AreaSelected += 1
                    ' The array grows by one per hit, so hits on areas 1 and 4 give {1, 4}.
                    ReDim Preserve AR(AreaSelected)
                    AR(AreaSelected) = ID
                    STR.Item(ID).Perimeter.DetectPath.IsSelected = True
                End If
            Catch ex As Exception

            End Try
        Next

        For ID = 0 To STR.Count - 1
            ' Stops at the first area whose selection flipped; one difference is enough.
            If OLDSELS(ID) <> STR.Item(ID).Perimeter.DetectPath.IsSelected Then
                ChangeHasOccured = True
                Exit For
            End If
        Next

        Return AR
    End Function

    Public Class ProjectArea
        Public Name As String
        ''' <summary>
        ''' Outer boundary; IntHoles holds the inner boundaries cut out of it.
        ''' </summary>
        Public Perimeter As New PointPerimeter
        Public Type As Integer
        Public Const TYPE_LONG_LAT As Integer = 0
        Public Const TYPE_PROJ As Integer = 1

        Public IntHoles As New List(Of PointPerimeter)

        ''' <summary>
        ''' Writes the area as a GENNAME element with an ID attribute. The outer perimeter goes
        ''' under "Perimeter" and each hole under "InternalPerimeter", the names ReadXML looks for.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "ProjectArea")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Type", Type)
            Perimeter.WriteToXML(w, "Outside", "Perimeter")
            For Each ip In IntHoles
                ip.WriteToXML(w, "Internal", "InternalPerimeter")
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Expects the child nodes of one ProjectArea element and replaces the outline and holes.
        ''' Unknown elements are ignored. A non-numeric Type text throws on the implicit conversion.
        ''' </summary>
        Public Sub ReadXML(ByRef x2 As XmlNodeList)
            Perimeter = New PointPerimeter
            IntHoles.Clear()
            For Each xn As XmlNode In x2
                Select Case xn.LocalName
                    Case "Type"
                        Type = xn.InnerText

                    Case "Name"
                        Name = xn.InnerText

                    Case "Perimeter"
                        Perimeter.ReadXML(xn.ChildNodes)


                    Case "InternalPerimeter"
                        Dim IP As New PointPerimeter
                        IP.ReadXML(xn.ChildNodes)
                        IntHoles.Add(IP)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' a2 is replaced by a new instance, so the caller's variable points to a deep copy. The
        ''' perimeters are cloned and do not share point lists with this area.
        ''' </summary>
        Public Sub Copy(ByRef a2 As ProjectArea)
            a2 = New ProjectArea
            a2.Name = Name
            a2.Type = Type
            a2.Perimeter = Perimeter.Clone

            a2.IntHoles.Clear()
            For Each ip In IntHoles
                a2.IntHoles.Add(ip.Clone)
            Next
        End Sub

        ''' <summary>
        ''' With a map control, the area's Type is pushed onto the perimeter so DrawOnGMAP picks the
        ''' right point list. Without one, only projected areas are drawn, using the plan transform.
        ''' </summary>
        Public Sub DrawPlan(ByRef gmp As GMap.NET.WindowsForms.GMapControl, ByRef MyPen As System.Drawing.Pen, ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, Optional ByRef MyB As System.Drawing.Brush = Nothing)
            If gmp IsNot Nothing Then
                Perimeter.Type = Me.Type
                Perimeter.DrawOnGMAP(gmp, MyPen, g, MyG, Xo, Yo, MyB)
            Else
                If Type = TYPE_PROJ Then
                    Perimeter.DrawOnPlan(g, MyG, MyPen, Xo, Yo)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Single-area form of DetectAreas3D: returns True when the point hits the perimeter, and
        ''' False when STR is Nothing or the hit test throws. ChangeHasOccured is set only when the
        ''' selection flipped.
        ''' </summary>
        Public Shared Function DetectProjectArea(ByRef STR As ProjectArea, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean
            If STR Is Nothing Then Exit Function
            Dim oldrx = STR.Perimeter.DetectPath.IsSelected
            STR.Perimeter.DetectPath.IsSelected = False
            Dim AreaSelected As Boolean
            Try
                If STR.Perimeter.DetectPath.IsDetected(MyX, MyY) = True Then
                    STR.Perimeter.DetectPath.IsSelected = True
                    AreaSelected = True
                End If
            Catch ex As Exception

            End Try
            If oldrx <> STR.Perimeter.DetectPath.IsSelected Then
                ChangeHasOccured = True
            Else

            End If
            Return AreaSelected
        End Function

        ''' <summary>
        ''' Produces a ProjectRegion root with ID "PLAN" that wraps the area as a ProjectArea
        ''' element with ID "Main". A Nothing area gives an empty root, and any failure returns an
        ''' empty string.
        ''' </summary>
        Public Shared Function writeToXMLString(ByRef M As ProjectArea) As String
            Dim xml As New StringBuilder
            Try
                Dim xws As New XmlWriterSettings
                xws.Indent = True
                xws.IndentChars = ControlChars.Tab   'each node will be indented by 1 tab
                xws.Encoding = New UTF8Encoding
                Dim w As XmlWriter = XmlWriter.Create(xml, xws)

                w.WriteStartElement("ProjectRegion")
                w.WriteAttributeString("ID", "PLAN")
                If M IsNot Nothing Then
                    M.WriteToXML(w, "Main", "ProjectArea")
                End If

                w.WriteEndElement()
                w.Flush()
                w.Close()

            Catch ex As Exception
                Return ""
            End Try
            Return xml.ToString
        End Function

        ''' <summary>
        ''' Reads the format written by writeToXMLString. Each ProjectArea child under the root
        ''' replaces M, so the last one wins, and M is left unchanged when there is none. On any
        ''' parse error M is set to Nothing and False is returned.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef M As ProjectArea) As Boolean
            Try
                Dim xr As XmlReader = XmlReader.Create(New System.IO.StringReader(xml))

                Dim xd As New Xml.XmlDocument
                xd.Load(xr)
                ' Only the document root named ProjectRegion is selected, so another root name
                ' yields no area.
                Dim X2 As XmlNodeList = xd.SelectNodes("/ProjectRegion")
                For Each xn As XmlNode In X2
                    Select Case xn.LocalName
                        Case "ProjectRegion"
                            For Each xn2 As XmlNode In xn.ChildNodes
                                Select Case xn2.LocalName

                                    Case "ProjectArea"
                                        M = New ProjectArea
                                        M.ReadXML(xn2.ChildNodes)

                                End Select
                            Next

                    End Select
                Next
                xr.Close()
            Catch ex As Exception
                M = Nothing
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Replaces PT_GLOBAL with one point per text line in the form "y,x". The first field
        ''' becomes y (latitude) and the second x (longitude).
        ''' </summary>
        Public Sub ReadFromTextFile(ByRef fname As String)
            Dim file As Integer
            file = FreeFile()
            ' This sits outside the Try, so an open failure such as a missing file reaches the
            ' caller.
            FileOpen(file, fname, OpenMode.Input)
            Perimeter.PT_GLOBAL.Clear()
            Try
                While EOF(file) = False
                    Dim s() As String
                    ' A line with fewer than two fields or a non-numeric value throws. The catch
                    ' below ends reading and keeps the points already added.
                    s = LineInput(file).Split(",")

                    Dim p As New sNodeCl
                    p.y = s(0)
                    p.x = s(1)
                    Perimeter.PT_GLOBAL.Add(p)
                End While
            Catch ex As Exception
                file = file
            End Try
            FileClose(file)
        End Sub
    End Class

    ''' <summary>
    ''' One outline stored in two coordinate systems, plus the hit-test path built when it is drawn.
    ''' </summary>
    Public Class PointPerimeter
        Public Const TYPE_LONG_LAT As Integer = 0
        Public Const TYPE_PROJ As Integer = 1
        Public Name As String
        Public Type As Integer
        Public IsOpen As Boolean
        ''' <remarks>
        ''' Refers to the local coordinates of the entites considering
        ''' the reference of the project
        ''' </remarks>
        Public PT As New List(Of sNodeCl)
        ''' <summary>
        ''' Geographic points: x is longitude and y is latitude, matching the PointLatLng(y, x)
        ''' conversion in DrawOnPlanLatitude.
        ''' </summary>
        Public PT_GLOBAL As New List(Of sNodeCl)
        Public DetectPath As New DEEPEX2014.MOD_NewDrawingFunctions.DetectionPath
        ''' <summary>
        ''' Deep copy of the name, type, open flag and both point lists; the copy gets a new, empty
        ''' DetectPath from its field initializer.
        ''' </summary>
        Public Function Clone() As PointPerimeter
            Dim c As New PointPerimeter

            c.Name = Me.Name
            c.Type = Me.Type
            c.IsOpen = Me.IsOpen
            For Each p As sNodeCl In PT
                Dim z As New sNodeCl
                z = p.clone
                c.PT.Add(z)
            Next

            For Each p As sNodeCl In PT_GLOBAL
                Dim z As New sNodeCl
                z = p.clone
                c.PT_GLOBAL.Add(z)
            Next

            Return c
        End Function

        Public Sub New()

        End Sub

        Public Sub New(ByVal SetOpen As Boolean)
            IsOpen = SetOpen
        End Sub

        ''' <summary>
        ''' Writes an edited grid cell back into the point list chosen by Type: column 0 is x and
        ''' column 1 is y. Header rows (index below 0) and other columns are ignored. Grid rows must
        ''' line up with list indices.
        ''' </summary>
        Public Sub GetDGV(ByRef d As DataGridView, e As DataGridViewCellEventArgs)
            Dim Row As Integer = e.RowIndex
            If Row < 0 Then Exit Sub
            Select Case Type
                Case PointPerimeter.TYPE_PROJ
                    Select Case e.ColumnIndex
                        Case 0
                            PT.Item(Row).x = d.Item(0, Row).Value
                        Case 1
                            PT.Item(Row).y = d.Item(1, Row).Value
                    End Select
                Case PointPerimeter.TYPE_LONG_LAT
                    Select Case e.ColumnIndex
                        Case 0
                            PT_GLOBAL.Item(Row).x = d.Item(0, Row).Value
                        Case 1
                            PT_GLOBAL.Item(Row).y = d.Item(1, Row).Value
                    End Select

            End Select
        End Sub

        ''' <summary>
        ''' An empty OverWriteElementName falls back to "PointPerimeter". Local points are written
        ''' as Node and global points as Node_GLB. ReadXML ignores the ID attribute, so point order
        ''' comes only from element order.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, OverWriteElementName As String)
            If OverWriteElementName = "" Then
                w.WriteStartElement("PointPerimeter")
            Else
                w.WriteStartElement(OverWriteElementName)
            End If
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Type", Type)
            w.WriteElementString("IsOpen", IsOpen)
            Dim i As Integer = -1
            For Each p As sNodeCl In PT
                w.WriteStartElement("Node")
                w.WriteAttributeString("ID", i)
                w.WriteElementString("x", p.x)
                w.WriteElementString("y", p.y)
                w.WriteElementString("z", p.z)
                w.WriteEndElement()
            Next

            For Each p As sNodeCl In PT_GLOBAL
                w.WriteStartElement("Node_GLB")
                w.WriteAttributeString("ID", i)
                w.WriteElementString("x", p.x)
                w.WriteElementString("y", p.y)
                w.WriteElementString("z", p.z)
                w.WriteEndElement()
            Next

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears both point lists and rebuilds them from Node and Node_GLB children in document
        ''' order. Coordinates missing from a node keep the sNodeCl defaults.
        ''' </summary>
        Public Sub ReadXML(ByRef x2 As XmlNodeList)
            PT.Clear()
            PT_GLOBAL.Clear()
            For Each xn As XmlNode In x2
                Select Case xn.LocalName
                    Case "Name"
                        Name = xn.InnerText

                    Case "Type"
                        Type = xn.InnerText
                    Case "IsOpen"
                        IsOpen = xn.InnerText

                    Case "Node"

                        Dim p As New sNodeCl
                        Dim xCh As XmlNode
                        For Each xCh In xn.ChildNodes
                            Select Case xCh.LocalName
                                Case "x"
                                    p.x = xCh.InnerText
                                Case "y"
                                    p.y = xCh.InnerText
                                Case "z"
                                    p.z = xCh.InnerText
                            End Select
                        Next
                        PT.Add(p)

                    Case "Node_GLB"

                        Dim p As New sNodeCl
                        For Each xCh As XmlNode In xn.ChildNodes
                            Select Case xCh.LocalName
                                Case "x"
                                    p.x = xCh.InnerText
                                Case "y"
                                    p.y = xCh.InnerText
                                Case "z"
                                    p.z = xCh.InnerText
                            End Select
                        Next
                        PT_GLOBAL.Add(p)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Maps local points to pixels as X = xo + (x - Xmin)*ScaleX and Y = yo + (Ymax -
        ''' y)*ScaleY, so y grows upward on screen. For example, with xo=10, Xmin=0, ScaleX=2 and
        ''' x=5 the result is X=20. With yo=0, Ymax=100, ScaleY=2 and y=40 it is Y=120.
        ''' </summary>
        Public Sub DrawOnPlan(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyPen As System.Drawing.Pen, ByRef xo As Integer, ByRef yo As Integer)
            ' With fewer than two points nothing is drawn and the previous DetectPath is kept.
            If PT.Count <= 1 Then Exit Sub
            Dim G1 As New System.Drawing.Drawing2D.GraphicsPath
            Dim i As Integer
            Dim Points() As System.Drawing.PointF
            ReDim Points(PT.Count - 1)
            For i = 0 To PT.Count - 1
                Points(i).X = xo + (PT.Item(i).x - MyG.Xmin) * MyG.ScaleX
                Points(i).Y = yo + (MyG.Ymax - PT.Item(i).y) * MyG.ScaleY
            Next

            G1.AddLines(Points)
            If Not IsOpen Then G1.CloseFigure()
            ' Hit testing is regenerated on every draw so it follows the current zoom and offset.
            GenerateDetectionPaths(DetectPath, G1, MyPen)
            g.DrawPath(MyPen, G1)
            G1.Dispose()

        End Sub

        Public Sub DrawOnPlanLatitude(ByRef gmp As GMap.NET.WindowsForms.GMapControl, ByRef MyPen As System.Drawing.Pen, ByRef g As System.Drawing.Graphics, Optional ByRef FillBrush As System.Drawing.Brush = Nothing)
            ' Exits when PT_GLOBAL has at most one point.
            If PT_GLOBAL.Count <= 1 Then Exit Sub
            Dim G1 As New System.Drawing.Drawing2D.GraphicsPath
            Dim i As Integer
            Dim Points() As System.Drawing.PointF
            ReDim Points(PT_GLOBAL.Count - 1)
            For i = 0 To PT_GLOBAL.Count - 1
                ' GMap takes latitude first, so y is passed before x. The result is in the map
                ' control's pixel space.
                Dim gp As GMap.NET.GPoint = gmp.FromLatLngToLocal(New GMap.NET.PointLatLng(PT_GLOBAL.Item(i).y, PT_GLOBAL.Item(i).x))
                Points(i).X = gp.X
                Points(i).Y = gp.Y
            Next


            G1.AddLines(Points)
            If Not IsOpen Then G1.CloseFigure()
            GenerateDetectionPaths(DetectPath, G1, MyPen)
            ' The fill is drawn before the outline so the outline stays visible on top.
            If FillBrush IsNot Nothing Then g.FillPath(FillBrush, G1)
            g.DrawPath(MyPen, G1)
            G1.Dispose()

        End Sub

        ''' <summary>
        ''' Type values other than the two constants draw nothing.
        ''' </summary>
        Public Sub DrawOnGMAP(ByRef gmp As GMap.NET.WindowsForms.GMapControl, ByRef MyPen As System.Drawing.Pen, ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, Optional ByRef FillBrush As System.Drawing.Brush = Nothing)
            Select Case Type
                Case TYPE_LONG_LAT
                    DrawOnPlanLatitude(gmp, MyPen, g, FillBrush)

                Case TYPE_PROJ
                    DrawOnPlan(g, MyG, MyPen, Xo, Yo)
            End Select
        End Sub

        ''' <summary>
        ''' Copies the drawn screen path into DP and widens it with a 3-unit pen, giving a band
        ''' around the outline for hit tests. The handle is set from the first local point, not from
        ''' screen coordinates.
        ''' </summary>
        Public Sub GenerateDetectionPaths(ByRef DP As DEEPEX2014.MOD_NewDrawingFunctions.DetectionPath, ByRef GRP As System.Drawing.Drawing2D.GraphicsPath, ByRef MyPen As System.Drawing.Pen)

            Dim p As New System.Drawing.Pen(Drawing.Color.Black, 3)

            If PT.Count > 0 Then
                DP.Handle.X = PT.Item(0).x
                DP.Handle.Y = PT.Item(0).y
            End If
            ' The old path is disposed before it is replaced, so repeated draws do not pile up
            ' GDI+ objects.
            If DP.GRP IsNot Nothing Then DP.GRP.Dispose()
            DP.GRP = New System.Drawing.Drawing2D.GraphicsPath
            DP.GRP.AddPath(GRP, False)

            DP.GRP.Widen(p)
            p.Dispose()

        End Sub

        ''' <summary>
        ''' Length of the open polyline in PT in local units; no closing segment is added. For
        ''' example, (0,0),(3,4),(3,10) gives 5 + 6 = 11.
        ''' </summary>
        Public Function GetLength() As Double
            If PT.Count <= 1 Then Return 0
            Dim Tot As Double
            Dim i As Integer
            For i = 0 To PT.Count - 2
                Tot += Math.Sqrt((PT.Item(i + 1).x - PT.Item(i).x) ^ 2 + (PT.Item(i + 1).y - PT.Item(i).y) ^ 2)
            Next
            Return Tot
        End Function

        ''' <summary>
        ''' Sums segments 0 through iPT, i.e. the distance from the first point to point iPT+1. With
        ''' the points above, iPT=0 gives 5. A negative iPT gives 0, and an iPT above PT.Count-2
        ''' throws.
        ''' </summary>
        Public Function GetLength(iPT As Integer) As Double
            If PT.Count <= 1 Then Return 0
            Dim Tot As Double
            Dim i As Integer
            For i = 0 To iPT
                Tot += Math.Sqrt((PT.Item(i + 1).x - PT.Item(i).x) ^ 2 + (PT.Item(i + 1).y - PT.Item(i).y) ^ 2)
            Next
            Return Tot
        End Function


        ''' <summary>
        ''' Converts all the global coordinates to local coordinates considering a reference
        ''' for both longitude and latitude
        ''' </summary>
        Public Sub SetLocalCoordinatesFromGlobal(ByRef MyI As MODprojectInfo.ProjectInformation)
            ' PT is rebuilt entirely, so edits made to local points are lost. z is not carried
            ' over.
            PT.Clear()
            For Each p As sNodeCl In PT_GLOBAL
                Dim p2 As New sNodeCl
                ' The longitude offset is converted using the point's latitude, since a degree of
                ' longitude spans a different length at each latitude.
                p2.x = MOD_MapReferences.MapReference.LongitudeToLength(p.x - MOD_3D_Project.Project3D.MapRef.RefLongitude, MyI, p.y)
                p2.y = MOD_MapReferences.MapReference.LatitudeToLength(p.y - MOD_3D_Project.Project3D.MapRef.RefLatitude, MyI)
                PT.Add(p2.clone)
            Next
        End Sub
    End Class
End Module
End Namespace
