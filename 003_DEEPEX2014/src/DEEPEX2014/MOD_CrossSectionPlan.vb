' Keeps named section lines drawn across a site plan and turns each one into an elevation section.
' Borings that lie within a search width of the line are projected onto it, together with the SPT
' and CPT records their design sections name, and each is stored as an item placed by its distance
' along the line. GenerateSectionItems, called by Regen, fills Items and snaps Top and Bottom to
' the vertical grid. SetInitialGraphSetting then fits the section to a drawing area, and
' DrawSection draws the logs, the axes and the fence diagram. AutomaticDrawBoringFenceDiagrams
' builds the fence diagram: each boring becomes a column of soil blocks, same-soil blocks in
' neighbouring columns are linked, and links and gaps become filled polygons in
' listOfdrawfenceobject. Those polygons are saved with the plan in XML, and GenerateBoringAtX can
' cut them vertically to make a boring at a chosen distance along the line.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_CrossSectionPlan

    ''' <summary>
    ''' A section line with its drawing settings, the items found along it and the fence geometry
    ''' derived from them. Distance along the path (chainage) is the x coordinate of every item,
    ''' block and polygon, and elevation is the y coordinate.
    ''' </summary>
    Public Class CrossSectionPlan
        Public Name As String
        ''' <summary>
        ''' Largest distance a boring may lie from a path segment and still be placed on the
        ''' section. It is passed to PointIsWithinLineSearchLimits for every segment, and the
        ''' constructor sets it to 25.
        ''' </summary>
        Public SearchWidth As Double
        ''' <summary>
        ''' The polyline on plan. Its vertices give the chainage of items and of turn-point lines.
        ''' Both DrawPlan overloads read PT(0), PT(1) and the last two vertices, so the path needs
        ''' at least two points.
        ''' </summary>
        Public Path As New PointPerimeter(True)
        Public Style As Integer
        Public MyColor As Color
        ''' <summary>
        ''' Length of the end leaders in plan units. DrawPlan multiplies it by ScaleX and never
        ''' draws a leader shorter than 10 pixels: 5 at ScaleX 4 gives 20 pixels, while 5 at ScaleX
        ''' 1 gives 5, which is raised to 10.
        ''' </summary>
        Public SizeOnPlan As Double
        Public YaxisStartVisible As Boolean = True
        Public YaxisEndVisible As Boolean = True
        Public XaxisVisible As Boolean = True
        ''' <summary>
        ''' Top elevation of the section. SetTopBottomElevations sets it to a multiple of StepY at
        ''' or above the project top, and it is the upper limit of the graph and of the elevation
        ''' axis.
        ''' </summary>
        Public Top As Double
        ''' <summary>
        ''' Bottom elevation, snapped by SetTopBottomElevations to a multiple of StepY strictly
        ''' below the project bottom. It is also the default lower limit in SetInitialGraphSetting
        ''' and the lower end of the turn-point lines.
        ''' </summary>
        Public Bottom As Double

        ''' <summary>
        ''' Major and minor spacing of the elevation axis. StepY also sets the grid that Top and
        ''' Bottom are snapped to, so it must be positive.
        ''' </summary>
        Public StepY As Double = 10
        Public StepYsmall As Double = 2

        ''' <summary>
        ''' Major and minor spacing of the chainage axis. DrawSection rounds the axis length up to a
        ''' whole number of StepX.
        ''' </summary>
        Public StepX As Double = 100
        Public StepXsmall As Double = 10

        ''' <summary>
        ''' When set, DrawSection draws a dashed vertical line at the chainage of each path vertex.
        ''' </summary>
        Public ShowTurnPoints As Boolean
        Public ShowCPT As Boolean = True
        Public ShowSPT As Boolean = True
        Public ShowLayers As Boolean = True
        Public ShowGeologicalUnits As Boolean = False
        Public ShowFenceDiagram As Boolean = False
        ''' <summary>
        ''' Weight R used to rank fence links. A link scores (40 - 0.2R) times its vertical offset
        ''' plus (0.2R + 60) times its size, and lower scores come first. R = 0 gives weights 40 and
        ''' 60, and R = 100 gives 20 and 80, so raising R makes size count more and offset less.
        ''' </summary>
        Public FenceDiagramRatio As Double = 0
        ''' <summary>
        ''' Percentage of the horizontal gap between two columns that the left column's blocks reach
        ''' into when a gap is split. This value sets the top edge and FenceDiagrambottomlength sets
        ''' the bottom edge. With 50 and columns at 100 and 200, the edge ends at 150.
        ''' </summary>
        Public FenceDiagramtoplength As Double = 50
        Public FenceDiagrambottomlength As Double = 50
        Public ScaleXmode As Integer
        ''' <summary>
        ''' Saved and read under the element name ScaleXfactor.
        ''' </summary>
        Public ScalaXfactor As Double = 3

        ''' <summary>
        ''' Percentage applied to ShowTransparentLevel when fence polygons are filled: 50 with a
        ''' level of 200 gives an alpha of 100.
        ''' </summary>
        Public Transparency As Integer = 100
        ''' <summary>
        ''' Section contents, rebuilt by GenerateSectionItems. Each entry is a boring, geological
        ''' unit, SPT or CPT placed at its chainage.
        ''' </summary>
        Public Items As New List(Of CrossSectionItem)
        ''' <summary>
        ''' Switches fence drawing on in DrawSection. Unlike ShowFenceDiagram, it is saved in XML
        ''' and copied by CopyTo.
        ''' </summary>
        Public show_fencediagram As Boolean = False
        ''' <summary>
        ''' One-shot request: on its next call DrawSection rebuilds the fence polygons and clears
        ''' this flag.
        ''' </summary>
        Public generate_fenced_diagramm As Boolean = False
        Public columnx As New List(Of Integer)
        Public columnNumber As Integer = 0
        ''' <summary>
        ''' One entry per boring column, holding every link from a block of that column to a block
        ''' of the same soil in the next column.
        ''' </summary>
        Public connectionTable As New List(Of columnsconnection)
        ''' <summary>
        ''' Soil blocks built for the fence diagram, ordered by column and, within a column, from
        ''' the top layer down. Other steps refer to entries by their list index.
        ''' </summary>
        Public listoffencediagrams As New List(Of FenceDiagramObject)
        ''' <summary>
        ''' Final fence polygons in chainage and elevation coordinates. These are what gets drawn,
        ''' saved to XML and cut by GenerateBoringAtX.
        ''' </summary>
        Public listOfdrawfenceobject As New List(Of DrawFenceObject)
        ''' <summary>
        ''' Key used by GetFromTag and ReturnIndexByTag to find a plan in a list. Copies made by
        ''' CopyTo or CloneList may have no tag.
        ''' </summary>
        Public Tag As String

        ''' <summary>
        ''' Sets a search width of 25, a red colour and a leader size of 5. An empty tag name leaves
        ''' Tag unset; CloneList and CopyTo create their working instances this way.
        ''' </summary>
        Sub New(ByVal MyTagName As String)
            SearchWidth = 25
            MyColor = Color.Red
            SizeOnPlan = 5
            If MyTagName <> "" Then Tag = MyTagName

        End Sub
        ''' <summary>
        ''' Returns a new list holding a CopyTo copy of every plan, or Nothing when L is Nothing.
        ''' Items and fence data are not copied, so each copy needs GenerateSectionItems before it
        ''' has section items. With CopyTag False the copies carry no tag.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of CrossSectionPlan), ByVal CopyTag As Boolean) As List(Of CrossSectionPlan)
            If L Is Nothing Then Return Nothing
            Dim lc As New List(Of CrossSectionPlan)
            For Each P As CrossSectionPlan In L
                Dim PC As New CrossSectionPlan("")
                ' CopyTo replaces PC with a new object through its ByRef parameter, so the
                ' instance created just above is discarded and the copy is what gets added.
                P.CopyTo(PC, CopyTag)
                lc.Add(PC)
            Next
            Return lc
        End Function
        ''' <summary>
        ''' Builds a new plan in C and copies the settings and a clone of the path into it; the
        ''' object C referred to before is not changed. In the copy, Items, Transparency,
        ''' ShowFenceDiagram, the fence lists and the generate flag keep their defaults.
        ''' </summary>
        Public Sub CopyTo(ByRef C As CrossSectionPlan, Optional ByVal CopyTag As Boolean = True)
            C = New CrossSectionPlan("")
            C.Name = Name
            C.SearchWidth = SearchWidth
            C.Path = Path.Clone
            C.Style = Style
            C.MyColor = MyColor
            C.SizeOnPlan = SizeOnPlan

            C.YaxisEndVisible = YaxisEndVisible
            C.YaxisStartVisible = YaxisStartVisible
            C.XaxisVisible = XaxisVisible

            C.ShowTurnPoints = ShowTurnPoints
            C.ShowCPT = ShowCPT
            C.ShowSPT = ShowSPT
            C.ShowLayers = ShowLayers
            C.ShowGeologicalUnits = ShowGeologicalUnits
            C.FenceDiagramRatio = FenceDiagramRatio
            C.FenceDiagramtoplength = FenceDiagramtoplength
            C.FenceDiagrambottomlength = FenceDiagrambottomlength

            C.Top = Top
            C.Bottom = Bottom

            C.StepX = StepX
            C.StepXsmall = StepXsmall

            C.StepY = StepY
            C.StepYsmall = StepYsmall


            C.ScaleXmode = ScaleXmode
            C.ScalaXfactor = ScalaXfactor

            C.show_fencediagram = show_fencediagram
            If CopyTag Then C.Tag = Tag

        End Sub

        ''' <summary>
        ''' Linear search that returns the first plan whose Tag equals MyTag. It returns Nothing for
        ''' a missing or empty list, or when no plan matches.
        ''' </summary>
        Public Shared Function GetFromTag(ByRef MyTag As String, ByRef L As List(Of CrossSectionPlan)) As CrossSectionPlan
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each item As CrossSectionPlan In L
                If item.Tag = MyTag Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Writes an element named by DescribeList with an ID attribute. Inside it goes one
        ''' CrossSectionPlan element per plan, whose ID is the plan's zero-based position in the
        ''' list.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As XmlWriter, ByRef s As List(Of CrossSectionPlan), ByRef DescribeList As String, ByRef ID As String)
            w.WriteStartElement(DescribeList)
            w.WriteAttributeString("ID", ID)
            Dim ind As Integer = -1
            For Each P As CrossSectionPlan In s
                ind += 1
                P.WriteToXML(w, ind)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces s with a new list holding one plan per CrossSectionPlan element in xl; other
        ''' element names are ignored. Because s is cleared before it is replaced, it must not be
        ''' Nothing. Because s is ByRef, the caller's variable ends up pointing at the new list.
        ''' </summary>
        Public Shared Sub ReadListFromXML(ByRef xl As XmlNodeList, ByRef s As List(Of CrossSectionPlan))
            s.Clear()
            s = New List(Of CrossSectionPlan)
            For Each xi As XmlNode In xl
                Select Case xi.LocalName
                    Case "CrossSectionPlan"
                        ' Each plan starts from constructor defaults, so settings that are never
                        ' written, such as axis visibility and turn points, keep those defaults
                        ' after loading.
                        Dim csp As New CrossSectionPlan("")
                        csp.ReadFromXML(xi.ChildNodes)
                        s.Add(csp)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes one plan as child elements. Numbers and flags go through implicit conversion to
        ''' text and the colour is written as its ARGB integer. The path, each item (with its
        ''' position as ID) and the fence polygons follow. ShowTurnPoints, axis visibility and
        ''' ShowFenceDiagram are not written.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("CrossSectionPlan")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Tag", Tag)
            w.WriteElementString("SearchWidth", SearchWidth)
            w.WriteElementString("Style", Style)
            w.WriteElementString("MyColor", MyColor.ToArgb)
            w.WriteElementString("SizeOnPlan", SizeOnPlan)
            w.WriteElementString("Top", Top)
            w.WriteElementString("Bottom", Bottom)
            w.WriteElementString("StepY", StepY)
            w.WriteElementString("StepYsmall", StepYsmall)
            w.WriteElementString("StepX", StepX)
            w.WriteElementString("StepXsmall", StepXsmall)
            w.WriteElementString("ShowCPT", ShowCPT)
            w.WriteElementString("ShowSPT", ShowSPT)
            w.WriteElementString("ShowLayers", ShowLayers)
            w.WriteElementString("ShowGeologicalUnits", ShowGeologicalUnits)
            w.WriteElementString("ScaleXmode", ScaleXmode)
            w.WriteElementString("ScaleXfactor", ScalaXfactor)
            ' ReadFromXML looks for the path under an element named Path and hands that element's
            ' children to Path.ReadXML.
            Path.WriteToXML(w, "Path", "Path")
            Dim ind As Integer = -1
            For Each item As CrossSectionItem In Items
                ind += 1
                item.WriteToXML(w, ind)
            Next
            ' The polygons are written inside a DrawFenceObjectList element, which ReadFromXML
            ' matches by that name.
            DrawFenceObject.writeListToXml(w, "list", listOfdrawfenceobject)
            w.WriteElementString("FenceDiagramRatio", FenceDiagramRatio)
            w.WriteElementString("FenceDiagramtoplength", FenceDiagramtoplength)
            w.WriteElementString("FenceDiagrambottomlength", FenceDiagrambottomlength)
            w.WriteElementString("Transparency", Transparency)
            w.WriteElementString("show_fencediagram", show_fencediagram)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Reads the children of one CrossSectionPlan element in any order, matching each by name
        ''' and skipping unknown names. Items is emptied first and refilled from CrossSectionItem
        ''' children. The fence polygons are replaced only when a DrawFenceObjectList element is
        ''' present. Text converts implicitly to numbers and flags, so a malformed value throws.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As XmlNodeList)
            Items.Clear()
            For Each xi As XmlNode In xl
                Select Case xi.LocalName
                    Case "Name"
                        Name = xi.InnerText
                    Case "Tag"
                        Tag = xi.InnerText
                    Case "SearchWidth"
                        SearchWidth = xi.InnerText
                    Case "Style"
                        Style = xi.InnerText
                    Case "MyColor"
                        ' The colour was saved as a signed ARGB integer, so it is read back
                        ' through an Integer before Color.FromArgb.
                        Dim argb As Integer = xi.InnerText
                        MyColor = Color.FromArgb(argb)
                    Case "SizeOnPlan"
                        SizeOnPlan = xi.InnerText
                    Case "Path"
                        ' The path reads its points in place from the element's children.
                        Path.ReadXML(xi.ChildNodes)
                    Case "Top"
                        Top = xi.InnerText
                    Case "Bottom"
                        Bottom = xi.InnerText
                    Case "StepY"
                        StepY = xi.InnerText
                    Case "StepYsmall"
                        StepYsmall = xi.InnerText
                    Case "StepX"
                        StepX = xi.InnerText
                    Case "StepXsmall"
                        StepXsmall = xi.InnerText
                    Case "ShowCPT"
                        ShowCPT = xi.InnerText
                    Case "ShowSPT"
                        ShowSPT = xi.InnerText
                    Case "ScaleXmode"
                        ScaleXmode = xi.InnerText
                    Case "ScaleXfactor"
                        ScalaXfactor = xi.InnerText
                    Case "ShowLayers"
                        ShowLayers = xi.InnerText
                    Case "ShowGeologicalUnits"
                        ShowGeologicalUnits = xi.InnerText
                    Case "FenceDiagramRatio"
                        FenceDiagramRatio = xi.InnerText
                    Case "FenceDiagramtoplength"
                        FenceDiagramtoplength = xi.InnerText
                    Case "FenceDiagrambottomlength"
                        FenceDiagrambottomlength = xi.InnerText
                    Case "Transparency"
                        Transparency = xi.InnerText
                    Case "show_fencediagram"
                        show_fencediagram = xi.InnerText
                    Case "CrossSectionItem"
                        Dim item As New CrossSectionItem()
                        item.ReadFromXML(xi.ChildNodes)
                        Items.Add(item)
                    Case "DrawFenceObjectList"
                        DrawFenceObject.ReadFromXmlList(xi.ChildNodes, listOfdrawfenceobject)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Draws the path on the map control and adds a labelled leader at each end, at right
        ''' angles to the first and last segments. Nothing happens when gmp is Nothing. Both leader
        ''' outlines are widened with a 3-pixel pen and appended to Path.DetectPath.GRP.
        ''' </summary>
        Public Sub DrawPlan(ByRef gmp As GMap.NET.WindowsForms.GMapControl, ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer)
            If (gmp Is Nothing = False) Then

                ' Used only to widen the leader paths; it is disposed at the end.
                Dim myPen1 As Pen = New Pen(Color.Black, 3)

                Path.DrawOnGMAP(gmp, MyPen, g, MyG, Xo, Yo, Nothing)

                ' Direction of the first segment, turned by -90 degrees so the start leader stands
                ' at right angles to the line.
                Dim myAngle As Double = Mod_Math.FindAnglefromX(Path.PT(0).x, Path.PT(0).y, Path.PT(1).x, Path.PT(1).y)
                myAngle += -System.Math.PI / 2
                ' Converts plan coordinates to pixels: x counts from Xmin and y is flipped from
                ' Ymax. Example: Xo 40, Xmin 100, ScaleX 2 and x = 130 give 40 + 30 * 2 = 100.
                Dim X As Double = Xo + (Path.PT(0).x - MyG.Xmin) * MyG.ScaleX
                Dim Y As Double = Yo + (MyG.Ymax - Path.PT(0).y) * MyG.ScaleY
                Dim mylength As Double
                ' Leader length in pixels, never below 10.
                mylength = System.Math.Max(SizeOnPlan * MyG.ScaleX, 10)
                Dim GRP As New System.Drawing.Drawing2D.GraphicsPath
                MODgraphs.DrawLeaderFrom_AddToPath(g, X, Y, mylength, myAngle, 10, 0, Name, MyPen, MOD_DrawDeepEX2D.MyFontMedium, 0, GRP)
                GRP.Widen(myPen1)
                Path.DetectPath.GRP.AddPath(GRP, False)
                Dim ind As Integer
                ind = Path.PT.Count - 1
                ' Measured from the last vertex back towards the one before it, then turned by +90
                ' degrees, so the end leader also sits at right angles to its segment.
                Dim myAngle1 = Mod_Math.FindAnglefromX(Path.PT(ind).x, Path.PT(ind).y, Path.PT(ind - 1).x, Path.PT(ind - 1).y)
                X = Xo + (Path.PT(ind).x - MyG.Xmin) * MyG.ScaleX
                Y = Yo + (MyG.Ymax - Path.PT(ind).y) * MyG.ScaleY
                myAngle1 += System.Math.PI / 2
                Dim GRP1 As New System.Drawing.Drawing2D.GraphicsPath
                MODgraphs.DrawLeaderFrom_AddToPath(g, X, Y, mylength, myAngle1, 10, 0, Name, MyPen, MOD_DrawDeepEX2D.MyFontMedium, 0, GRP1)
                GRP1.Widen(myPen1)
                Path.DetectPath.GRP.AddPath(GRP1, False)
                ' The shapes were already added to DetectPath by AddPath, so the temporary paths
                ' and the pen can be released.
                GRP.Dispose()
                GRP1.Dispose()
                myPen1.Dispose()
            End If

        End Sub
        ''' <summary>
        ''' Same steps as the map overload, except that the path is drawn with DrawOnPlan and the
        ''' label is hidden when the drawing is small.
        ''' </summary>
        Public Sub DrawPlan(ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim myPen1 As Pen = New Pen(Color.Black, 3)

            Path.DrawOnPlan(g, MyG, MyPen, Xo, Yo)
            Dim myAngle As Double = Mod_Math.FindAnglefromX(Path.PT(0).x, Path.PT(0).y, Path.PT(1).x, Path.PT(1).y)
            myAngle += -System.Math.PI / 2
            Dim X As Double = Xo + (Path.PT(0).x - MyG.Xmin) * MyG.ScaleX
            Dim Y As Double = Yo + (MyG.Ymax - Path.PT(0).y) * MyG.ScaleY
            ' Leader length before the 10-pixel minimum is applied; it decides whether the label
            ' is shown.
            Dim mylength1 As Double = SizeOnPlan * MyG.ScaleX

            Dim mylength As Double = System.Math.Max(mylength1, 10)
            Dim GRP As New System.Drawing.Drawing2D.GraphicsPath
            Dim aname As String = Name
            ' Below 2 pixels of unclamped length, the label becomes a single space. At a plan
            ' scale under 10 pixels per unit it is emptied, whatever the size. Example: ScaleX 12
            ' with SizeOnPlan 0.1 gives 1.2 and a space, while ScaleX 5 always gives an empty
            ' label.
            If mylength1 < 2 Then aname = " "
            If MyG.ScaleX < 10 Then aname = ""


            MODgraphs.DrawLeaderFrom_AddToPath(g, X, Y, mylength, myAngle, 10, 0, aname, MyPen, MOD_DrawDeepEX2D.MyFontMedium, 0, GRP)
            GRP.Widen(myPen1)
            Path.DetectPath.GRP.AddPath(GRP, False)
            Dim ind As Integer
            ind = Path.PT.Count - 1
            Dim myAngle1 = Mod_Math.FindAnglefromX(Path.PT(ind).x, Path.PT(ind).y, Path.PT(ind - 1).x, Path.PT(ind - 1).y)
            X = Xo + (Path.PT(ind).x - MyG.Xmin) * MyG.ScaleX
            Y = Yo + (MyG.Ymax - Path.PT(ind).y) * MyG.ScaleY
            myAngle1 += System.Math.PI / 2
            Dim GRP1 As New System.Drawing.Drawing2D.GraphicsPath
            ' The end leader uses the same label and length as the start leader.
            MODgraphs.DrawLeaderFrom_AddToPath(g, X, Y, mylength, myAngle1, 10, 0, aname, MyPen, MOD_DrawDeepEX2D.MyFontMedium, 0, GRP1)
            GRP1.Widen(myPen1)
            Path.DetectPath.GRP.AddPath(GRP1, False)
            GRP.Dispose()
            GRP1.Dispose()
            myPen1.Dispose()

        End Sub
        ''' <summary>
        ''' Rebuilds the items from the design sections, borings and CPT logs held project-wide by
        ''' Project3D.
        ''' </summary>
        Public Sub Regen()
            GenerateSectionItems(Project3D.DesignSections, Project3D.Borings, Project3D.CPTlogs)
        End Sub
        ''' <summary>
        ''' Clears Items and the fence blocks, then places every boring named by a design section
        ''' together with its geological units, SPT and CPT. After that it places every other boring
        ''' from index 1 on. A boring is placed only if some path segment lies within SearchWidth of
        ''' it, and its x is the chainage of the point found on the nearest such segment. Finally
        ''' Top and Bottom are reset from the first design section, so DS must not be empty.
        ''' </summary>
        Public Sub GenerateSectionItems(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef BL As List(Of Boring), ByRef c As List(Of MOD_ImportCPT.CPTlog))
            Items.Clear()

            ' Old fence blocks are dropped; the polygons in listOfdrawfenceobject stay until the
            ' next fence rebuild.
            listoffencediagrams = New List(Of FenceDiagramObject)

            ' Borings already placed from a design section, so that the second pass does not place
            ' them again.
            Dim listExistingBoringOnSection As New List(Of Integer)
            For cntf = 0 To DS.Length - 1
                Dim p1 As ModMain.Dpoint
                Dim xpoints As New List(Of Double)
                Dim p As New List(Of ModMain.Dpoint)
                Dim dist As New List(Of Double)
                ' Sections without a boring are skipped entirely, including their SPT and CPT
                ' indices.
                If DS(cntf).BoringIndex < 0 Then Continue For
                Dim B As Boring = BL(DS(cntf).BoringIndex)
                Dim mylength As Double = 0
                ' Tests every segment. p1 receives the point on the segment reported by
                ' PointIsWithinLineSearchLimits, dist its distance from the boring, and xpoints
                ' its chainage: the length of all earlier segments plus the distance from this
                ' segment's start. Example: on path (0,0)-(100,0)-(100,50), a point (100,30) found
                ' on the second segment gives 100 + 30 = 130.
                For i As Integer = 0 To Path.PT.Count - 2
                    If PointIsWithinLineSearchLimits(B.X, B.Y, Path.PT(i).x, Path.PT(i).y, Path.PT(i + 1).x, Path.PT(i + 1).y, p1.X, p1.Y, SearchWidth) Then
                        p.Add(p1)
                        dist.Add(Math.Sqrt((B.X - p1.X) ^ 2 + (B.Y - p1.Y) ^ 2))
                        xpoints.Add(mylength + Math.Sqrt((p1.X - Path.PT(i).x) ^ 2 + (p1.Y - Path.PT(i).y) ^ 2))
                    End If
                    ' Added after the test, so mylength holds the chainage of vertex i while
                    ' segment i is being tested.
                    mylength += Math.Sqrt((Path.PT(i + 1).x - Path.PT(i).x) ^ 2 + (Path.PT(i + 1).y - Path.PT(i).y) ^ 2)
                Next
                ' Picks the nearest candidate; because the comparison is strict, the earlier
                ' segment wins on equal distances. With no candidate, the boring lies outside the
                ' search band of every segment and this design section is skipped.
                Dim pc As Integer = 0
                If p.Count > 0 Then
                    Dim Dmin As Double = dist(0)
                    For i As Integer = 1 To dist.Count - 1
                        If dist(i) < Dmin Then
                            Dmin = dist(i)
                            pc = i
                        End If
                    Next

                Else
                    Continue For
                End If
                Dim item As CrossSectionItem
                Dim myDS As MOD_DesignSectionClass.DesignSection = DS(cntf)
                ' Every item from this design section shares the chosen chainage xpoints(pc), and
                ' z is always the boring's Z, for SPT and CPT items too.
                If myDS.BoringIndex >= 0 Then
                    item = New CrossSectionItem()
                    item.x = xpoints(pc)
                    item.ItemType = CrossSectionItem.ItemType_Boring
                    item.Index = myDS.BoringIndex
                    ' Recorded only once the boring has been placed; a boring whose projection
                    ' failed here is tried again in the second pass.
                    listExistingBoringOnSection.Add(myDS.BoringIndex)

                    item.z = BL(myDS.BoringIndex).Z
                    Items.Add(item)
                End If
                ' The test is strictly greater than zero, so the boring at index 0 never gets a
                ' geological unit item. One is added only when the boring has at least one
                ' geological unit.
                If myDS.BoringIndex > 0 Then
                    If BL(myDS.BoringIndex).GeoUnits Is Nothing = False Then
                        If BL(myDS.BoringIndex).GeoUnits.Count > 0 Then
                            Dim item5 As New CrossSectionItem()
                            item5.x = xpoints(pc)
                            item5.ItemType = CrossSectionItem.ItemType_GeologicalUnit
                            item5.Index = myDS.BoringIndex
                            item5.z = BL(myDS.BoringIndex).Z
                            Items.Add(item5)
                        End If
                    End If

                End If
                ' SPT and CPT items store their own record index in Index, which DrawSection uses
                ' to pick the entry from the SPT list and from the CPT log list.
                If myDS.SPTindex >= 0 Then
                    Dim item1 As New CrossSectionItem()
                    item1.x = xpoints(pc)
                    item1.ItemType = CrossSectionItem.ItemType_SPT
                    item1.Index = myDS.SPTindex
                    item1.z = BL(myDS.BoringIndex).Z
                    Items.Add(item1)
                End If


                If myDS.CPTindex >= 0 Then

                    Dim item2 As New CrossSectionItem()
                    item2.x = xpoints(pc)
                    item2.ItemType = CrossSectionItem.ItemType_CPT
                    item2.Index = myDS.CPTindex
                    item2.z = BL(myDS.BoringIndex).Z
                    Items.Add(item2)

                End If

            Next

            ' Second pass over borings not already placed from a design section, starting at index
            ' 1, so entry 0 of the list is never added here. Each gets a plain boring item, placed
            ' by the same nearest-segment rule.
            For i As Integer = 1 To BL.Count - 1
                If listExistingBoringOnSection.Contains(i) = False Then

                    Dim p1 As ModMain.Dpoint
                    Dim xpoints As New List(Of Double)
                    Dim p As New List(Of ModMain.Dpoint)
                    Dim dist As New List(Of Double)
                    Dim B As Boring = BL(i)
                    Dim mylength As Double = 0
                    For j As Integer = 0 To Path.PT.Count - 2
                        If PointIsWithinLineSearchLimits(B.X, B.Y, Path.PT(j).x, Path.PT(j).y, Path.PT(j + 1).x, Path.PT(j + 1).y, p1.X, p1.Y, SearchWidth) Then
                            p.Add(p1)
                            dist.Add(Math.Sqrt((B.X - p1.X) ^ 2 + (B.Y - p1.Y) ^ 2))
                            xpoints.Add(mylength + Math.Sqrt((p1.X - Path.PT(j).x) ^ 2 + (p1.Y - Path.PT(j).y) ^ 2))
                        End If
                        mylength += Math.Sqrt((Path.PT(j + 1).x - Path.PT(j).x) ^ 2 + (Path.PT(j + 1).y - Path.PT(j).y) ^ 2)

                    Next
                    Dim pc As Integer = 0
                    If p.Count > 0 Then
                        Dim Dmin As Double = dist(0)
                        For j As Integer = 1 To dist.Count - 1
                            If dist(j) < Dmin Then
                                Dmin = dist(j)
                                pc = j
                            End If
                        Next

                    Else
                        Continue For
                    End If
                    Dim item As New CrossSectionItem()
                    item.x = xpoints(pc)
                    ' Type 0 is CrossSectionItem.ItemType_Boring.
                    item.ItemType = 0
                    item.Index = i

                    item.z = BL(i).Z
                    Items.Add(item)
                End If
            Next
            ' Resets Top and Bottom from the first design section, overwriting any values read
            ' from XML.
            SetTopBottomElevations(DS)


        End Sub
        ''' <summary>
        ''' Rebuilds the fence polygons from the boring items now in Items. Their chainages and
        ''' boring indices are passed in item order; AutomaticDrawBoringFenceDiagrams sorts them
        ''' itself.
        ''' </summary>
        Sub GenerateFenceDiagramItems(ByRef P3 As Project3D_Deep)
            Dim xposition As New List(Of Double)
            Dim indextable As New List(Of Integer)
            For Each item As CrossSectionItem In Me.Items
                Select Case item.ItemType
                    Case CrossSectionItem.ItemType_Boring
                        indextable.Add(item.Index)
                        xposition.Add(item.x)

                End Select
            Next
            AutomaticDrawBoringFenceDiagrams(P3.Borings, xposition, indextable, P3)

        End Sub
        ''' <summary>
        ''' Draws the section for graph settings MyG. Fence polygons come first when enabled, then
        ''' the boring, SPT and CPT logs at their chainage, then the elevation and chainage axes. An
        ''' item's pixel x is xo + (x - Xmin) * ScaleX; for example, xo 60, Xmin -25, ScaleX 4 and
        ''' an item at 130 draw at 60 + 155 * 4 = 680.
        ''' </summary>
        Sub DrawSection(ByRef g As Graphics, ByVal MyG As MODgraphs.GraphSetting, ByRef BL As List(Of Boring), ByRef c As List(Of MOD_ImportCPT.CPTlog), ByRef s As List(Of SPT_Record), ByRef xo As Integer, ByRef yo As Integer,
                        ByRef MyFontMedium1 As Font, ByRef MyFontSmall1 As Font, ByRef P3 As Project3D_Deep)

            Dim xposition As New List(Of Double)
            Dim indextable As New List(Of Integer)
            ' Boring chainages and indices are gathered in Items order. They are handed both to
            ' the rebuild and to each polygon's draw, and both sort them in place.
            If Me.show_fencediagram = True Then
                For Each item As CrossSectionItem In Me.Items
                    Dim xc As Double = xo + (item.x - MyG.Xmin) * MyG.ScaleX
                    Select Case item.ItemType
                        Case CrossSectionItem.ItemType_Boring
                            indextable.Add(item.Index)
                            xposition.Add(item.x)
                            xc += 30
                    End Select

                Next

                ' The rebuild happens once per request, so later redraws reuse the stored
                ' polygons.
                If generate_fenced_diagramm Then
                    AutomaticDrawBoringFenceDiagrams(BL, xposition, indextable, P3)
                    generate_fenced_diagramm = False
                End If
                For i As Integer = 0 To listOfdrawfenceobject.Count - 1

                    ' Fill alpha is ShowTransparentLevel scaled by the Transparency percentage.
                    ' listoffencediagrams is passed ByRef and draw assigns a new empty list to
                    ' that parameter, so after this loop the plan's block list is empty; the
                    ' stored polygons do not depend on it.
                    listOfdrawfenceobject(i).draw(BL, g, MyG, xo, yo, True, ShowTransparentLevel * Me.Transparency / 100, indextable, xposition, listoffencediagrams, P3)

                Next
            End If

            For Each item As CrossSectionItem In Me.Items
                ' xc is recomputed for every item, so a width added after one log does not shift
                ' the next item.
                Dim xc As Double = xo + (item.x - MyG.Xmin) * MyG.ScaleX
                Select Case item.ItemType
                    Case CrossSectionItem.ItemType_Boring


                        If ShowLayers Then
                            Dim ind As Integer
                            ind = item.Index

                            ' The layers of boring BL(Index) are drawn starting at pixel xc.
                            MOD_DrawDeepEX2D.DrawDeepEX2D.DrawBoringSectionAtCustomX(g, BL(ind), MyG, xc, yo, False, ShowTransparentLevel, MyFontSmall1, MyFontSmall1, 30, P3)
                            xc += 30
                        End If

                    Case CrossSectionItem.ItemType_SPT
                        If ShowSPT Then
                            Dim ind As Integer
                            ind = item.Index
                            ' Index selects the SPT record from s; the graph gets the item's z,
                            ' the section's ScaleY and a width of 100.
                            s(ind).DrawSPTgraphCustom(g, P3.GeneralInfo, MyG.ScaleY, item.z, xc, yo, MyFontMedium1, MyFontSmall1, 100, MyG, "", xc)
                            xc += 100
                        End If
                    Case CrossSectionItem.ItemType_CPT
                        If ShowCPT Then

                            ' The CPT graphs start 100 pixels to the right of the item's position.
                            xc += 100

                            Dim ind As Integer
                            ind = item.Index
                            DrawCPTonSection(c(ind), g, MyG.ScaleY, item.z, xc, yo, MyFontMedium1, MyFontSmall1, 100, MyG, xc)
                            xc += 100
                        End If
                    Case CrossSectionItem.ItemType_GeologicalUnit
                        If ShowGeologicalUnits Then

                            xc += 30
                        End If
                End Select
            Next

            ' Top of the axes: the elevation axis top when that axis is shown, otherwise the
            ' graph's Ymax.
            Dim TopLevel As Double = MyG.Ymax
            ' Draws an elevation axis from Top to Bottom with StepY and StepYsmall grids. It uses
            ' the section's scales, sits 15 pixels left of chainage 0 and starts at the pixel row
            ' of Top.
            If Me.YaxisStartVisible Then


                Dim GraphSet1 As GraphSetting
                SetDefaultGlobal(GraphSet1, P3.GeneralInfo)
                GraphSet1.Ymax = Me.Top
                GraphSet1.Ymin = Me.Bottom
                GraphSet1.ScaleX = MyG.ScaleX
                GraphSet1.ScaleY = MyG.ScaleY

                GraphSet1.ReverseY = True

                GraphSet1.Ytitle = "EL. (" & P3.GeneralInfo.UnitL & ")"
                GraphSet1.MajorGridY = Me.StepY
                GraphSet1.MinorGridY = Me.StepYsmall

                ' Example: xo 60, Xmin -25 and ScaleX 4 put chainage 0 at pixel 160, so the axis
                ' is drawn at 145.
                Dim IX As Integer = xo + (0 - MyG.Xmin) * MyG.ScaleX - 15
                Dim IY As Integer = yo + (MyG.Ymax - GraphSet1.Ymax) * MyG.ScaleY

                DrawYAxis(g, IX, IY, GraphSet1, MyFontMedium1, MyFontSmall1, 1)
                TopLevel = GraphSet1.Ymax


            End If

            'DRAW X AXIS
            Dim GraphSet As GraphSetting
            ' The chainage axis is drawn 15 pixels above the top level, and the turn-point lines
            ' start from that same row.
            If ShowTurnPoints Or XaxisVisible Then
                SetDefaultGlobal(GraphSet, P3.GeneralInfo)

                GraphSet.Xmin = 0
                GraphSet.ScaleX = MyG.ScaleX

                Dim IY As Integer = yo + (MyG.Ymax - TopLevel) * MyG.ScaleY - 15
                Dim IX As Integer = xo + (0 - MyG.Xmin) * MyG.ScaleX

                If XaxisVisible Then
                    GraphSet.Xtitle = "x (" & P3.GeneralInfo.UnitL & ")"
                    GraphSet.UseMajorTickX = True
                    GraphSet.MajorGridX = StepX
                    GraphSet.MinorGridX = StepXsmall
                    GraphSet.UseMinorTickX = True
                    Dim pathLength As Double = Path.GetLength()
                    ' The axis end is rounded up to a whole number of StepX. Example: path length
                    ' 235 with StepX 100 gives Int(2.35) * 100 = 200, which is below 235, so the
                    ' end becomes 300; a length of exactly 200 stays 200.
                    GraphSet.Xmax = Int(pathLength / GraphSet.MajorGridX) * GraphSet.MajorGridX
                    If GraphSet.Xmax < pathLength Then
                        GraphSet.Xmax = GraphSet.Xmax + GraphSet.MajorGridX
                    End If

                    DrawXAxis(g, IX, IY, GraphSet, MyFontMedium1, MyFontSmall1, 0, False)
                End If
                If ShowTurnPoints Then
                    'DRAW LEADER LINE ON POINTS WITH LENGTH
                    Dim Pen As New Pen(Color.LightGray)
                    Pen.DashStyle = Drawing2D.DashStyle.Dash

                    ' Dashed lines run from the axis row down to the pixel row of Bottom, at the
                    ' chainage that Path.GetLength(i) reports for each vertex i.
                    Dim iyb As Integer = yo + (MyG.Ymax - Me.Bottom) * MyG.ScaleY
                    For i As Integer = 0 To Path.PT.Count - 1
                        Dim l = Me.Path.GetLength(i)
                        Dim ix1 As Integer = xo + (l - MyG.Xmin) * MyG.ScaleX
                        g.DrawLine(Pen, ix1, IY, ix1, iyb)
                    Next

                End If
            End If
        End Sub
        ''' <summary>
        ''' Draws up to four CPT graphs of log c side by side: the SBTN graph when the global
        ''' Show_CPT_SBTN is on, then the graphs enabled by result flags 45, 46 and 47. mycounter
        ''' grows by 45 after each graph that is drawn and is passed to the next one, so only
        ''' enabled graphs take a slot. With SBTN off and flags 45 and 47 on, those two graphs
        ''' receive 0 and 45. Every graph is placed using the log's own z and MyG.ScaleY.
        ''' </summary>
        Sub DrawCPTonSection(ByRef c As MOD_ImportCPT.CPTlog, ByRef g As Graphics, ByRef SCLy As Double, ByRef Ymax As Double, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef xPixel As Integer)

            Dim mycounter As Integer = 0
            If MOD_ImportCPT.Show_CPT_SBTN Then

                c.DrawSBTNgraphBase(g, MyG.ScaleY, c.z, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontMedium, MOD_DrawDeepEX2D.MyFontSmall, MyWidth, MyG, mycounter, xPixel)

                mycounter += 45

            End If

            If DrawMyResults(45) Then
                c.Draw_qtgraphBase(g, MyG.ScaleY, c.z, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontMedium, MOD_DrawDeepEX2D.MyFontSmall, MyWidth, MyG, mycounter, xPixel)

                mycounter += 45

            End If
            If DrawMyResults(46) Then
                c.Draw_fsgraphBase(g, MyG.ScaleY, c.z, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontMedium, MOD_DrawDeepEX2D.MyFontSmall, MyWidth, MyG, mycounter, xPixel)

                mycounter += 45

            End If


            If DrawMyResults(47) Then
                c.Draw_u2graphBase(g, MyG.ScaleY, c.z, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontMedium, MOD_DrawDeepEX2D.MyFontSmall, MyWidth, MyG, mycounter, xPixel)

                mycounter += 45

            End If

        End Sub

        ''' <summary>
        ''' Copies the project top and bottom from the first design section, so DS must hold at
        ''' least one entry, and snaps them outward to the StepY grid. Bottom always moves to a
        ''' multiple strictly below it: -23 with StepY 10 gives Int(-2.3) = -3, so -30, and an exact
        ''' -20 also drops to -30. Top rises to the next multiple only when it is not already on
        ''' one: 7.5 becomes 10, while 10 stays 10. Comparing values rounded to three decimals stops
        ''' floating noise in Int(x / StepY) * StepY from counting as a difference.
        ''' </summary>
        Sub SetTopBottomElevations(ByRef DS() As MOD_DesignSectionClass.DesignSection)
            Top = DS.First.ProjectInfo.Top
            Bottom = DS.First.ProjectInfo.Bottom
            'ADJUST TOP AND BOTTOM ON INT EL

            Dim myint = Int(Bottom / StepY) * StepY
            If Math.Round(myint, 3) < Math.Round(Bottom, 3) Then
                Bottom = Math.Round(myint, 3)
            Else
                Bottom = Math.Round(myint - StepY, 3)
            End If


            myint = Int(Top / StepY) * StepY
            If Math.Round(myint, 3) < Math.Round(Top, 3) Then
                Top = Math.Round(myint + StepY, 3)
            End If
        End Sub

        ''' <summary>
        ''' Uses the section's own Bottom as the lower limit.
        ''' </summary>
        Sub SetInitialGraphSetting(ByRef g As GraphSetting, ByRef width As Integer, ByRef Height As Integer, ByRef xo As Integer, ByRef yo As Integer, ByRef MyI As ProjectInformation)
            SetInitialGraphSetting(g, width, Height, xo, yo, MyI, Bottom)
        End Sub

        ''' <summary>
        ''' Fits the section to a drawing area with Y reversed. Chainage runs from 0 to the path
        ''' length, padded by 25 units on each side (7 when UnitSystem is above 1) and rounded to
        ''' whole units; elevation runs from Top down to MyBottomModel. Example: length 150 gives
        ''' -25 to 175, so width 1000 and xo 100 give 900 / 200 = 4.5 pixels per unit; Top 10,
        ''' bottom -30, height 500 and yo 50 give 450 / 40 = 11.25. Top must differ from
        ''' MyBottomModel, or ScaleY is not finite.
        ''' </summary>
        Sub SetInitialGraphSetting(ByRef g As GraphSetting, ByRef width As Integer, ByRef Height As Integer, ByRef xo As Integer, ByRef yo As Integer, ByRef MyI As ProjectInformation, ByRef MyBottomModel As Double)
            g.ReverseY = True

            g.Xmin = 0
            g.Xmax = Path.GetLength()

            Dim addnum As Double = 25
            If MyI.UnitSystem > 1 Then
                addnum = 7
            End If
            g.Xmin -= addnum
            g.Xmax += addnum
            'round
            g.Xmin = Math.Round(g.Xmin, 0)
            g.Xmax = Math.Round(g.Xmax, 0)

            g.Ymax = Me.Top
            g.Ymin = MyBottomModel
            g.ScaleX = (width - xo) / (g.Xmax - g.Xmin)
            g.ScaleY = (Height - yo) / (g.Ymax - g.Ymin)

        End Sub

        ''' <summary>
        ''' Rebuilds the fence diagram from scratch for the borings in inttable at the chainages in
        ''' Xotable, sorting both lists in place. Each boring becomes a column of zero-width soil
        ''' blocks, and same-soil blocks in neighbouring columns are linked, ranked and cleared of
        ''' crossing links. Each column pair then becomes polygons: joins for shared links,
        ''' quadrilaterals for one-to-one links, and wedges or split shapes for the gaps between
        ''' links and below the last one. The isconectedtotheright and isconectedtotheleft flags are
        ''' set as shapes are added and tested before later shapes are added.
        ''' </summary>
        Sub AutomaticDrawBoringFenceDiagrams(ByRef MyBL As List(Of Boring), Xotable As List(Of Double), ByRef inttable As List(Of Integer), ByRef P3 As Project3D_Deep)
            Dim ColumnConnectionList As New List(Of columnsconnection)
            Dim ColumnConnectionList2 As New List(Of columnsconnection)
            connectionTable = New List(Of columnsconnection)
            listOfdrawfenceobject = New List(Of DrawFenceObject)
            Dim myitemtag As Integer = New Integer()
            Dim MyBoring As New Boring(False, False)
            listoffencediagrams = New List(Of FenceDiagramObject)
            Dim crossinglist As List(Of Integer)

            'sort making so in inttable there are boring with X listed in ascending order
            For i As Integer = 0 To Xotable.Count - 1
                ' For every pair i < t that is out of order, the chainage and the boring index are
                ' swapped together, so position j still names one boring. Example: chainages 120,
                ' 40 with borings 3, 5 become 40, 120 with 5, 3.
                For t As Integer = 1 To Xotable.Count - 1
                    If Xotable(i) > Xotable(t) And i < t Then
                        Dim xtemp As Double = Xotable(i)
                        Xotable(i) = Xotable(t)
                        Xotable(t) = xtemp
                        Dim itemp = inttable(i)
                        inttable(i) = inttable(t)
                        inttable(t) = itemp
                    End If
                Next t

            Next i

            'build one block per soil layer of each boring column
            For j As Integer = 0 To inttable.Count - 1
                ' Tags count the layers of the current column from 0, including blank and merged
                ' layers, so a block's itemtag is its layer number minus 1.
                myitemtag = 0
                ' One empty connection entry per column, so connectionTable(j) and the working
                ' lists are indexed by column number.
                connectionTable.Add(New columnsconnection())
                ColumnConnectionList.Add(New columnsconnection())
                ColumnConnectionList2.Add(New columnsconnection())
                Dim x As Double = Xotable(j)
                MyBoring = MyBL(inttable(j))
                Dim mypen1 As New Pen(Color.Black)
                mypen1.Width = 1
                ' Layers are read from index 1 to Nlayers, and MyLayers(1) is the top layer.
                Dim materiallist As Integer = MyBoring.Nlayers()
                ' Blocks have zero width, so a block's left and right corners share the boring's
                ' chainage.
                Dim columnwidth As Double = 0
                Dim ytop As Double = MyBoring.MyLayers(1).EL
                Dim xleft As Double = x
                ' Lowest elevation of the column: 5 below the top of the last entry in MyLayers,
                ' or deeper when TotalDepth exceeds the span of the layer tops. Example: layer
                ' tops 10 and -2 give a span of 12. A TotalDepth of 20 then puts the bottom at 10
                ' - 20 = -10; without it the bottom is -2 - 5 = -7.
                Dim ybottom As Double = MyBoring.MyLayers(MyBoring.MyLayers.Count - 1).EL - 5
                Dim boringdepth As Double = MyBoring.MyLayers(1).EL - MyBoring.MyLayers(materiallist).EL
                If MyBoring.TotalDepth IsNot Nothing Then
                    If MyBoring.TotalDepth > boringdepth Then
                        ybottom = MyBoring.MyLayers(1).EL - MyBoring.TotalDepth
                    End If
                End If
                Dim ylowest As Double = ybottom
                For p As Integer = 1 To materiallist
                    ytop = MyBoring.MyLayers(p).EL
                    Dim layerthickness As Double
                    ' A layer's thickness is the drop to the next layer's top and is never
                    ' negative. For the last layer, ylowest - ytop is normally negative and
                    ' becomes 0; the zero-height block is then stretched down to ylowest below.
                    If p < materiallist Then
                        layerthickness = Math.Max(0, MyBoring.MyLayers(p).EL - MyBoring.MyLayers(p + 1).EL)
                    Else
                        layerthickness = Math.Max(0, ylowest - ytop)
                    End If
                    Dim ylevel As Double = ytop
                    ' A layer whose soil name is empty or a single space produces no block but
                    ' still advances the tag.
                    If P3.Soils(MyBoring.MyLayers(p).LayerIndx).Name <> "" And P3.Soils(MyBoring.MyLayers(p).LayerIndx).Name <> " " Then
                        Dim merged As Integer = 0
                        ' When the most recently added block has the same soil name, that block is
                        ' lengthened instead of a new one being added, and it keeps its original
                        ' tag.
                        If listoffencediagrams.Count > 0 Then
                            If listoffencediagrams(listoffencediagrams.Count - 1).ItemName = P3.Soils(MyBoring.MyLayers(p).LayerIndx).Name Then
                                'same soil as the block above: extend that block downwards
                                If ylevel - layerthickness = ylevel Then
                                    ' Zero thickness (the last layer, or two layers with the same
                                    ' top) extends the merged block down to ylowest.
                                    listoffencediagrams(listoffencediagrams.Count - 1).PoinBottomRight.Y = ylowest
                                    listoffencediagrams(listoffencediagrams.Count - 1).PointBottomLeft.Y = ylowest
                                Else
                                    listoffencediagrams(listoffencediagrams.Count - 1).PointBottomLeft.Y = ylevel - layerthickness
                                    listoffencediagrams(listoffencediagrams.Count - 1).PoinBottomRight.Y = ylevel - layerthickness
                                End If
                                ' Midpoint and height are recomputed for the lengthened block.
                                ' itemyposition is an Integer, so the midpoint is rounded: top 10
                                ' and bottom 3 give 6.5, which is stored as 6.
                                listoffencediagrams(listoffencediagrams.Count - 1).itemyposition = listoffencediagrams(listoffencediagrams.Count - 1).PoinTopRight.Y - (listoffencediagrams(listoffencediagrams.Count - 1).PoinTopRight.Y - listoffencediagrams(listoffencediagrams.Count - 1).PoinBottomRight.Y) / 2
                                listoffencediagrams(listoffencediagrams.Count - 1).size = Math.Abs(listoffencediagrams(listoffencediagrams.Count - 1).PoinBottomRight.Y - listoffencediagrams(listoffencediagrams.Count - 1).PoinTopRight.Y)
                                merged = 1
                            End If
                        End If
                        If merged = 0 Then
                            listoffencediagrams.Add(New FenceDiagramObject())
                            Dim ind As Integer = listoffencediagrams.Count - 1
                            listoffencediagrams(ind).PointTopLeft.X = xleft
                            listoffencediagrams(ind).PointTopLeft.Y = ylevel
                            listoffencediagrams(ind).PoinTopRight.X = xleft + columnwidth
                            listoffencediagrams(ind).PoinTopRight.Y = ylevel
                            listoffencediagrams(ind).PointBottomLeft.X = xleft
                            listoffencediagrams(ind).PointBottomLeft.Y = ylevel - layerthickness
                            listoffencediagrams(ind).PoinBottomRight.X = xleft + columnwidth
                            listoffencediagrams(ind).PoinBottomRight.Y = ylevel - layerthickness
                            ' A block whose top equals its bottom is stretched down to ylowest.
                            If listoffencediagrams(ind).PoinTopRight.Y = listoffencediagrams(ind).PointBottomLeft.Y Then
                                listoffencediagrams(ind).PoinBottomRight.Y = ylowest
                                listoffencediagrams(ind).PointBottomLeft.Y = ylowest
                            End If
                            listoffencediagrams(ind).columnxposition = xleft
                            listoffencediagrams(ind).ItemName = P3.Soils(MyBoring.MyLayers(p).LayerIndx).Name
                            listoffencediagrams(ind).SoilDBId = P3.Soils(MyBoring.MyLayers(p).LayerIndx).DatabaseID
                            listoffencediagrams(ind).SoilIndex = MyBoring.MyLayers(p).LayerIndx
                            listoffencediagrams(ind).BoringDBID = MyBoring.DataBaseID
                            listoffencediagrams(ind).LayerIndex = p
                            listoffencediagrams(ind).Ko = MyBoring.MyLayers(p).Ko
                            listoffencediagrams(ind).OCR = MyBoring.MyLayers(p).OCR
                            ' Each block gets its own brush in the soil colour, while all blocks
                            ' of one column share mypen1.
                            listoffencediagrams(ind).MyBrush = New SolidBrush(P3.Soils(MyBoring.MyLayers(p).LayerIndx).Color)
                            listoffencediagrams(ind).MyPen = mypen1
                            listoffencediagrams(ind).columnNumber = j
                            listoffencediagrams(ind).itemtag = myitemtag
                            listoffencediagrams(ind).itemyposition = listoffencediagrams(ind).PoinTopRight.Y - (listoffencediagrams(ind).PoinTopRight.Y - listoffencediagrams(ind).PoinBottomRight.Y) / 2
                            listoffencediagrams(ind).size = Math.Abs(listoffencediagrams(ind).PoinBottomRight.Y - listoffencediagrams(ind).PoinTopRight.Y)
                            ylevel -= layerthickness
                        End If
                    End If
                    myitemtag += 1
                Next p
            Next j

            'find the blocks of the same soil in neighbouring columns
            For i As Integer = 0 To listoffencediagrams.Count - 1
                For k As Integer = 0 To listoffencediagrams.Count - 1
                    If i <> k Then
                        ' A link needs the next column number, a strictly smaller chainage and the
                        ' same soil name, so two borings at equal chainage are never linked.
                        ' Diferrence is the gap between the two midpoints (5 and -1 give 6), and
                        ' size is the thickness of the thicker block.
                        If listoffencediagrams(i).columnNumber = listoffencediagrams(k).columnNumber - 1 And listoffencediagrams(i).columnxposition < listoffencediagrams(k).columnxposition And listoffencediagrams(i).ItemName = listoffencediagrams(k).ItemName Then
                            connectionTable(listoffencediagrams(i).columnNumber).Diferrence.Add(Math.Abs(listoffencediagrams(i).itemyposition - listoffencediagrams(k).itemyposition))
                            connectionTable(listoffencediagrams(i).columnNumber).ListofRight.Add(listoffencediagrams(k).itemtag)
                            connectionTable(listoffencediagrams(i).columnNumber).ListofLeft.Add(listoffencediagrams(i).itemtag)
                            connectionTable(listoffencediagrams(i).columnNumber).Leftitem.Add(i)
                            connectionTable(listoffencediagrams(i).columnNumber).Rightitem.Add(k)
                            connectionTable(listoffencediagrams(i).columnNumber).size.Add(Math.Max(listoffencediagrams(i).size, listoffencediagrams(k).size))
                            listoffencediagrams(i).connectionCounterleft += 1
                            listoffencediagrams(k).connectionCounterright += 1
                        End If
                    End If
                Next
            Next

            'sort the connections of each column by weighted offset and size
            For col As Integer = 0 To connectionTable.Count - 1
                ' Exchange sort that leaves the links in ascending score; the five lists and size
                ' move together. Example with ratio 0: offset 6 and size 4 score 40 * 6 + 60 * 4 =
                ' 480.
                For r1 As Integer = 0 To connectionTable(col).ListofRight.Count - 1
                    For r2 As Integer = r1 To connectionTable(col).ListofRight.Count - 1
                        If (40 - 0.2 * FenceDiagramRatio) * connectionTable(col).Diferrence(r1) + (0.2 * FenceDiagramRatio + 60) * connectionTable(col).size(r1) > (40 - 0.2 * FenceDiagramRatio) * connectionTable(col).Diferrence(r2) + (0.2 * FenceDiagramRatio + 60) * connectionTable(col).size(r2) And r1 < r2 Then
                            ' The tag, offset, index and size entries of r1 and r2 are exchanged as one
                            ' record, so that position r still names a single link.
                            Dim tempdifference As Integer = connectionTable(col).Diferrence(r1)
                            Dim tempright As Integer = connectionTable(col).ListofRight(r1)
                            Dim templeft As Integer = connectionTable(col).ListofLeft(r1)
                            Dim templeftitem As Integer = connectionTable(col).Leftitem(r1)
                            Dim temprightitem As Integer = connectionTable(col).Rightitem(r1)
                            connectionTable(col).ListofLeft(r1) = connectionTable(col).ListofLeft(r2)
                            connectionTable(col).ListofRight(r1) = connectionTable(col).ListofRight(r2)
                            connectionTable(col).Diferrence(r1) = connectionTable(col).Diferrence(r2)
                            connectionTable(col).Leftitem(r1) = connectionTable(col).Leftitem(r2)
                            connectionTable(col).Rightitem(r1) = connectionTable(col).Rightitem(r2)
                            connectionTable(col).ListofLeft(r2) = templeft
                            connectionTable(col).ListofRight(r2) = tempright
                            connectionTable(col).Diferrence(r2) = tempdifference
                            connectionTable(col).Leftitem(r2) = templeftitem
                            connectionTable(col).Rightitem(r2) = temprightitem
                            Dim tempsize As Double = connectionTable(col).size(r1)
                            connectionTable(col).size(r1) = connectionTable(col).size(r2)
                            connectionTable(col).size(r2) = tempsize
                        End If
                    Next
                Next
            Next

            For col As Integer = 0 To connectionTable.Count - 1
                ' Two links cross when one has the higher left tag but the lower right tag. Each
                ' link, taken from the end of the sorted list, is compared with every earlier
                ' link; the later link of a crossing pair is recorded and its scan stops. Example:
                ' if A links tags 1 to 2 and a later link B joins 3 to 0, B crosses A and is
                ' recorded.
                crossinglist = New List(Of Integer)
                'find the connections that cross each other
                For k1 As Integer = 0 To connectionTable(col).ListofRight.Count - 1
                    For k2 As Integer = 0 To connectionTable(col).ListofRight.Count - 1
                        Dim reverseindex As Object = connectionTable(col).ListofRight.Count - k1 - 1
                        If reverseindex > k2 And (connectionTable(col).ListofRight(reverseindex) < connectionTable(col).ListofRight(k2) And connectionTable(col).ListofLeft(reverseindex) > connectionTable(col).ListofLeft(k2) Or connectionTable(col).ListofRight(reverseindex) > connectionTable(col).ListofRight(k2) And connectionTable(col).ListofLeft(reverseindex) < connectionTable(col).ListofLeft(k2)) Then
                            crossinglist.Add(reverseindex)
                            ' Setting the loop variable to its end value ends the inner loop after
                            ' this pass.
                            k2 = connectionTable(col).ListofRight.Count - 1
                        End If
                    Next
                Next

                'keep the connections that do not cross
                For k1 As Integer = 0 To connectionTable(col).ListofRight.Count - 1
                    ' A link is kept when the scan reaches the last recorded crossing without
                    ' meeting its own index and its left block is not yet joined on the right.
                    ' With no crossings recorded, this loop adds nothing.
                    For k2 As Integer = 0 To crossinglist.Count - 1
                        If crossinglist(k2) <> k1 And k2 = crossinglist.Count - 1 And Not listoffencediagrams(connectionTable(col).Leftitem(k1)).isconectedtotheright Then
                            ColumnConnectionList(col).ListofRight.Add(connectionTable(col).ListofRight(k1))
                            ColumnConnectionList(col).ListofLeft.Add(connectionTable(col).ListofLeft(k1))
                            ColumnConnectionList(col).Diferrence.Add(connectionTable(col).Diferrence(k1))
                            ColumnConnectionList(col).Leftitem.Add(connectionTable(col).Leftitem(k1))
                            ColumnConnectionList(col).Rightitem.Add(connectionTable(col).Rightitem(k1))
                        ElseIf crossinglist(k2) = k1 Then
                            k2 = crossinglist.Count - 1
                        End If
                    Next
                Next
                ' When nothing was kept, the column falls back to all of its links. That entry is
                ' then the same object as connectionTable(col), so sorting it further down also
                ' reorders connectionTable(col).
                If ColumnConnectionList(col).Rightitem.Count = 0 Then ColumnConnectionList(col) = connectionTable(col)

                'two blocks joining the same block on the other side
                For k1 As Integer = 0 To ColumnConnectionList(col).ListofRight.Count - 1
                    For k2 As Integer = 0 To ColumnConnectionList(col).ListofRight.Count - 1
                        If ColumnConnectionList(col).ListofRight(k1) = ColumnConnectionList(col).ListofRight(k2) And k1 > k2 Then
                            If listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).itemyposition > listoffencediagrams(ColumnConnectionList(col).Leftitem(k2)).itemyposition Then
                                Dim joinpoints(6) As PointF
                                joinpoints = FindConnectingRightPoint(listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)), listoffencediagrams(ColumnConnectionList(col).Leftitem(k2)), listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)))
                                listOfdrawfenceobject.Add(New DrawFenceObject(joinpoints, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).ItemName, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyBrush, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyPen, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).SoilDBId, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1))))
                                listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).isconectedtotheright = True
                                listoffencediagrams(ColumnConnectionList(col).Leftitem(k2)).isconectedtotheright = True
                                listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).isconectedtotheleft = True
                                For k3 As Integer = ColumnConnectionList(col).Leftitem(k1) + 1 To ColumnConnectionList(col).Leftitem(k2) - 1
                                    If listoffencediagrams(k3).ItemName IsNot "" Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = joinpoints(2)
                                        wedge(1) = listoffencediagrams(k3).PoinTopRight
                                        wedge(2) = listoffencediagrams(k3).PoinBottomRight
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k3).ItemName, listoffencediagrams(k3).MyBrush, listoffencediagrams(k3).MyPen, listoffencediagrams(k3).SoilDBId, listoffencediagrams(k3)))
                                        listoffencediagrams(k3).isconectedtotheright = True
                                    End If
                                Next
                            Else
                                Dim joinpoints(6) As PointF
                                joinpoints = FindConnectingRightPoint(listoffencediagrams(ColumnConnectionList(col).Leftitem(k2)), listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)), listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)))
                                listOfdrawfenceobject.Add(New DrawFenceObject(joinpoints, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).ItemName, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyBrush, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyPen, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).SoilDBId, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1))))
                                listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).isconectedtotheright = True
                                listoffencediagrams(ColumnConnectionList(col).Leftitem(k2)).isconectedtotheright = True
                                listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).isconectedtotheleft = True
                                For k3 As Integer = ColumnConnectionList(col).Leftitem(k2) + 1 To ColumnConnectionList(col).Leftitem(k1) - 1
                                    If listoffencediagrams(k3).ItemName IsNot "" Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = joinpoints(2)
                                        wedge(1) = listoffencediagrams(k3).PoinTopRight
                                        wedge(2) = listoffencediagrams(k3).PoinBottomRight
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k3).ItemName, listoffencediagrams(k3).MyBrush, listoffencediagrams(k3).MyPen, listoffencediagrams(k3).SoilDBId, listoffencediagrams(k3)))
                                        listoffencediagrams(k3).isconectedtotheright = True
                                    End If
                                Next
                            End If
                        ElseIf ColumnConnectionList(col).ListofLeft(k1) = ColumnConnectionList(col).ListofLeft(k2) And k1 > k2 Then
                            If listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).itemyposition < listoffencediagrams(ColumnConnectionList(col).Rightitem(k2)).itemyposition Then
                                Dim joinpoints(6) As PointF
                                joinpoints = FindConnectingleftPoint(listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)), listoffencediagrams(ColumnConnectionList(col).Rightitem(k2)), listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)))
                                listOfdrawfenceobject.Add(New DrawFenceObject(joinpoints, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).ItemName, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyBrush, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyPen, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).SoilDBId, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1))))
                                listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).isconectedtotheright = True
                                listoffencediagrams(ColumnConnectionList(col).Rightitem(k2)).isconectedtotheleft = True
                                listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).isconectedtotheleft = True
                                For k3 As Integer = ColumnConnectionList(col).Rightitem(k2) + 1 To ColumnConnectionList(col).Rightitem(k1) - 1
                                    If listoffencediagrams(k3).ItemName IsNot "" Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = joinpoints(2)
                                        wedge(1) = listoffencediagrams(k3).PointTopLeft
                                        wedge(2) = listoffencediagrams(k3).PointBottomLeft
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k3).ItemName, listoffencediagrams(k3).MyBrush, listoffencediagrams(k3).MyPen, listoffencediagrams(k3).SoilDBId, listoffencediagrams(k3)))
                                        listoffencediagrams(k3).isconectedtotheleft = True
                                    End If
                                Next
                            Else
                                Dim joinpoints(6) As PointF
                                joinpoints = FindConnectingleftPoint(listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)), listoffencediagrams(ColumnConnectionList(col).Rightitem(k2)), listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)))
                                listOfdrawfenceobject.Add(New DrawFenceObject(joinpoints, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).ItemName, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyBrush, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyPen, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).SoilDBId, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1))))
                                listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).isconectedtotheleft = True
                                listoffencediagrams(ColumnConnectionList(col).Rightitem(k2)).isconectedtotheleft = True
                                listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).isconectedtotheright = True
                                For k3 As Integer = ColumnConnectionList(col).Rightitem(k2) + 1 To ColumnConnectionList(col).Rightitem(k1) - 1
                                    If listoffencediagrams(k3).ItemName IsNot "" Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = joinpoints(2)
                                        wedge(1) = listoffencediagrams(k3).PointTopLeft
                                        wedge(2) = listoffencediagrams(k3).PointBottomLeft
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k3).ItemName, listoffencediagrams(k3).MyBrush, listoffencediagrams(k3).MyPen, listoffencediagrams(k3).SoilDBId, listoffencediagrams(k3)))
                                        listoffencediagrams(k3).isconectedtotheleft = True
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next

                'connect the remaining blocks one to one
                For k1 As Integer = 0 To ColumnConnectionList(col).ListofRight.Count - 1
                    If Not listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).isconectedtotheright Then
                        Dim quad(3) As PointF
                        quad(0) = listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).PoinTopRight
                        quad(1) = listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).PoinBottomRight
                        quad(2) = listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).PointBottomLeft
                        quad(3) = listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).PointTopLeft
                        listOfdrawfenceobject.Add(New DrawFenceObject(quad, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).ItemName, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyBrush, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).MyPen, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).SoilDBId, listoffencediagrams(ColumnConnectionList(col).Leftitem(k1))))
                        listoffencediagrams(ColumnConnectionList(col).Leftitem(k1)).isconectedtotheright = True
                        listoffencediagrams(ColumnConnectionList(col).Rightitem(k1)).isconectedtotheleft = True
                    End If
                Next

                'sort the connections by their left block
                For k1 As Integer = 0 To ColumnConnectionList(col).ListofRight.Count - 1
                    For k2 As Integer = k1 To ColumnConnectionList(col).ListofRight.Count - 1
                        If ColumnConnectionList(col).ListofLeft(k1) > ColumnConnectionList(col).ListofLeft(k2) And k2 <> k1 Then
                            Dim tempdifference As Integer = ColumnConnectionList(col).Diferrence(k1)
                            Dim tempright As Integer = ColumnConnectionList(col).ListofRight(k1)
                            Dim templeft As Integer = ColumnConnectionList(col).ListofLeft(k1)
                            Dim templeftitem As Integer = ColumnConnectionList(col).Leftitem(k1)
                            Dim temprightitem As Integer = ColumnConnectionList(col).Rightitem(k1)
                            ColumnConnectionList(col).ListofLeft(k1) = ColumnConnectionList(col).ListofLeft(k2)
                            ColumnConnectionList(col).ListofRight(k1) = ColumnConnectionList(col).ListofRight(k2)
                            ColumnConnectionList(col).Diferrence(k1) = ColumnConnectionList(col).Diferrence(k2)
                            ColumnConnectionList(col).Leftitem(k1) = ColumnConnectionList(col).Leftitem(k2)
                            ColumnConnectionList(col).Rightitem(k1) = ColumnConnectionList(col).Rightitem(k2)
                            ColumnConnectionList(col).ListofLeft(k2) = templeft
                            ColumnConnectionList(col).ListofRight(k2) = tempright
                            ColumnConnectionList(col).Diferrence(k2) = tempdifference
                            ColumnConnectionList(col).Leftitem(k2) = templeftitem
                            ColumnConnectionList(col).Rightitem(k2) = temprightitem
                        End If
                    Next
                Next

                ' leftlist and rightlist hold the block indices where each link touches the two
                ' columns, in link order, bracketed by a start entry and an end entry.
                Dim leftlist As New List(Of Integer)
                Dim rightlist As New List(Of Integer)
                If ColumnConnectionList(col).ListofRight.Count > 0 Then
                    ' The start entry is the link's block index minus its tag, which is where the
                    ' column would start if no layer above were blank or merged. Example: block 7
                    ' with tag 2 gives 5.
                    leftlist.Add(ColumnConnectionList(col).Leftitem(0) - ColumnConnectionList(col).ListofLeft(0))
                    rightlist.Add(ColumnConnectionList(col).Rightitem(0) - ColumnConnectionList(col).ListofRight(0))
                    For k1 As Integer = 0 To ColumnConnectionList(col).ListofRight.Count - 1
                        leftlist.Add(ColumnConnectionList(col).Leftitem(k1))
                        rightlist.Add(ColumnConnectionList(col).Rightitem(k1))
                    Next
                    If leftlist.Count > 0 Then
                        'find the last block of each column
                        Dim searching As Integer = 1
                        Dim offset As Integer = 0
                        ' End entry for the left column: the index of the first later block in
                        ' another column, or the last link's index repeated when the very next
                        ' block is already in another column. Nothing is added when the last
                        ' link's block is the last block overall or no later block belongs to
                        ' another column.
                        Dim lastindex As Integer = leftlist(leftlist.Count - 1)
                        Dim lastcolumn As Integer = listoffencediagrams(lastindex).columnNumber
                        If lastindex < listoffencediagrams.Count - 1 Then
                            If listoffencediagrams(lastindex + 1).columnNumber <> lastcolumn Then
                                searching = 0
                                leftlist.Add(leftlist(leftlist.Count - 1))
                            End If
                        Else
                            searching = 0
                        End If
                        While searching = 1
                            If lastindex + offset < listoffencediagrams.Count - 1 Then
                                If listoffencediagrams(lastindex + offset).columnNumber <> lastcolumn Then
                                    searching = 0
                                    leftlist.Add(leftlist(leftlist.Count - 1) + offset)
                                End If
                            Else
                                searching = 0
                            End If
                            offset += 1
                        End While
                        searching = 1
                        offset = 0
                        ' End entry for the right column, found the same way except that reaching
                        ' the final block appends that index. Nothing is appended when the last
                        ' link's block is one of the final two. Example: last link block 10 with
                        ' blocks 10 to 12 in one column, out of 13, appends 12.
                        lastindex = rightlist(rightlist.Count - 1)
                        lastcolumn = listoffencediagrams(lastindex).columnNumber
                        If lastindex + 1 < listoffencediagrams.Count - 1 Then
                            If listoffencediagrams(lastindex + 1).columnNumber <> lastcolumn Or lastindex + 1 = listoffencediagrams.Count - 1 Then
                                searching = 0
                                rightlist.Add(rightlist(rightlist.Count - 1))
                            End If
                        Else
                            searching = 0
                        End If
                        While searching = 1
                            If Not (lastindex + offset > listoffencediagrams.Count - 1) Then
                                If listoffencediagrams(lastindex + offset).columnNumber <> lastcolumn Or lastindex + offset = listoffencediagrams.Count - 1 Then
                                    searching = 0
                                    rightlist.Add(lastindex + offset)
                                End If
                            Else
                                searching = 0
                                rightlist.Add(lastindex + offset)
                            End If
                            offset += 1
                        End While
                    End If

                    'fill the gaps between the connected blocks
                    For rp As Integer = 0 To leftlist.Count - 1
                        ' 1 means the gap starts below the previous link's left block; the split
                        ' case sets it to 0 to include that block.
                        Dim firstoffset As Integer = 1
                        If rp > 0 And rp < leftlist.Count - 1 Then
                            ' Left advances and right moves by exactly one: the free left blocks
                            ' from the previous link's block to the current one fan into the
                            ' top-left corner of the current right block.
                            If leftlist(rp) > leftlist(rp - 1) And rightlist(rp) = rightlist(rp - 1) + 1 Then
                                For k1 As Integer = leftlist(rp - 1) To leftlist(rp)
                                    If Not listoffencediagrams(k1).isconectedtotheright Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = listoffencediagrams(k1).PoinTopRight
                                        wedge(1) = listoffencediagrams(k1).PoinBottomRight
                                        wedge(2) = listoffencediagrams(rightlist(rp)).PointTopLeft
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                        listoffencediagrams(k1).isconectedtotheright = True
                                    End If
                                Next
                            ElseIf leftlist(rp) = leftlist(rp - 1) + 1 And rightlist(rp) > rightlist(rp - 1) Then
                                For k1 As Integer = rightlist(rp - 1) To rightlist(rp)
                                    If Not listoffencediagrams(k1).isconectedtotheleft Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = listoffencediagrams(k1).PointTopLeft
                                        wedge(1) = listoffencediagrams(k1).PointBottomLeft
                                        wedge(2) = listoffencediagrams(leftlist(rp)).PoinTopRight
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                        listoffencediagrams(k1).isconectedtotheleft = True
                                    End If
                                Next
                            ElseIf leftlist(rp) > leftlist(rp - 1) And rightlist(rp) = rightlist(rp - 1) Then
                                For k1 As Integer = leftlist(rp - 1) To leftlist(rp) - 1
                                    If Not listoffencediagrams(k1).isconectedtotheleft Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = listoffencediagrams(k1).PointTopLeft
                                        wedge(1) = listoffencediagrams(k1).PointBottomLeft
                                        wedge(2) = listoffencediagrams(rightlist(rp)).PoinTopRight
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                        listoffencediagrams(k1).isconectedtotheright = True
                                    End If
                                Next
                            ElseIf leftlist(rp) = leftlist(rp - 1) And rightlist(rp) > rightlist(rp - 1) Then
                                For k1 As Integer = rightlist(rp - 1) To rightlist(rp) - 1
                                    If Not listoffencediagrams(k1).isconectedtotheleft Then
                                        Dim wedge(2) As PointF
                                        wedge(0) = listoffencediagrams(k1).PointTopLeft
                                        wedge(1) = listoffencediagrams(k1).PointBottomLeft
                                        wedge(2) = listoffencediagrams(leftlist(rp)).PoinTopRight
                                        listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                        listoffencediagrams(k1).isconectedtotheleft = True
                                    End If
                                Next
                            ElseIf leftlist(rp) > leftlist(rp - 1) And rightlist(rp) > rightlist(rp - 1) Then
                                'blocks on both sides: split the gap between the two columns
                                Dim bottomx1 As Double = listoffencediagrams(leftlist(rp)).PoinTopRight.X
                                Dim bottomx2 As Double = listoffencediagrams(rightlist(rp)).PointTopLeft.X
                                Dim bottomy1 As Double = listoffencediagrams(leftlist(rp)).PoinTopRight.Y
                                Dim bottomy2 As Double = listoffencediagrams(rightlist(rp)).PointTopLeft.Y
                                Dim topx1 As Double = listoffencediagrams(leftlist(rp - 1) + 1).PoinTopRight.X
                                Dim topx2 As Double = listoffencediagrams(rightlist(rp - 1) + 1).PointTopLeft.X
                                Dim topy1 As Double = listoffencediagrams(leftlist(rp - 1) + 1).PoinTopRight.Y
                                Dim topy2 As Double = listoffencediagrams(rightlist(rp - 1) + 1).PointTopLeft.Y
                                ' When the previous boundary is a column's first block (tag 0)
                                ' that is still free on its right, the top line starts at that
                                ' block itself, and firstoffset 0 includes it in the gap.
                                If listoffencediagrams(leftlist(rp - 1)).itemtag = 0 Then
                                    If Not listoffencediagrams(leftlist(rp - 1)).isconectedtotheright Then
                                        topx1 = listoffencediagrams(leftlist(rp - 1)).PoinTopRight.X
                                        topx2 = listoffencediagrams(rightlist(rp - 1)).PointTopLeft.X
                                        topy1 = listoffencediagrams(leftlist(rp - 1)).PoinTopRight.Y
                                        topy2 = listoffencediagrams(rightlist(rp - 1)).PointTopLeft.Y
                                        firstoffset = 0
                                    End If
                                End If
                                ' Both lines are kept as y = slope * x + const in chainage and
                                ' elevation.
                                Dim bottomslope As Double = (bottomy1 - bottomy2) / (bottomx1 - bottomx2)
                                Dim bottomconst As Double = bottomy1 - bottomslope * bottomx1
                                Dim topslope As Double = (topy2 - topy1) / (topx2 - topx1)
                                Dim topconst As Double = topy2 - topslope * topx2
                                ' Height of the left column's stretch being split, from the start
                                ' of the top line down to the start of the bottom line.
                                Dim leftheight As Double = topy1 - bottomy1
                                Dim midpoints As New List(Of PointF)
                                Dim midpoint As New PointF
                                Dim midpointsref As New List(Of PointF)
                                ' Each free left block becomes a quadrilateral whose far edge is
                                ' pushed toward the right column by FenceDiagramtoplength and
                                ' FenceDiagrambottomlength percent. The first block's top lands on
                                ' the top line and the last block's bottom on the bottom line.
                                ' Inner corners are mapped linearly from the left column's range
                                ' onto the span between the lines: with tops 10 and 0 on the left
                                ' and lines at 8 and -2 at the far x, a boundary at 4 moves to 2.
                                For k1 As Integer = leftlist(rp - 1) To leftlist(rp) - 1
                                    If Not listoffencediagrams(k1).isconectedtotheright Then
                                        Dim shape(3) As PointF
                                        shape(0) = listoffencediagrams(k1).PoinTopRight
                                        shape(1) = listoffencediagrams(k1).PoinBottomRight
                                        shape(2) = listoffencediagrams(k1).PoinBottomRight
                                        shape(3) = listoffencediagrams(k1).PoinTopRight
                                        shape(2).X = shape(2).X + FenceDiagrambottomlength * (listoffencediagrams(rightlist(rp)).PointTopLeft.X - shape(2).X) / 100
                                        shape(3).X = shape(3).X + FenceDiagramtoplength * (listoffencediagrams(rightlist(rp)).PointTopLeft.X - shape(3).X) / 100
                                        If k1 = leftlist(rp - 1) + firstoffset Then shape(3).Y = topslope * shape(3).X + topconst
                                        If k1 = leftlist(rp) - 1 Then shape(2).Y = bottomslope * shape(2).X + bottomconst
                                        If k1 <> leftlist(rp - 1) + firstoffset Then shape(3).Y = topslope * shape(3).X + topconst - (bottomslope * shape(3).X + bottomconst - (topslope * shape(3).X + topconst)) / leftheight * (shape(3).Y - topy1)
                                        If k1 <> leftlist(rp) - 1 Then shape(2).Y = bottomslope * shape(2).X + bottomconst + (bottomslope * shape(2).X + bottomconst - (topslope * shape(2).X + topconst)) / leftheight * (bottomy1 - shape(2).Y)
                                        ' The far edge of each piece is stored in midpoints, top
                                        ' then bottom, forming the boundary that the right blocks
                                        ' are cut against.
                                        midpoint.X = shape(3).X
                                        midpoint.Y = shape(3).Y
                                        midpoints.Add(midpoint)
                                        midpoint.X = shape(2).X
                                        midpoint.Y = shape(2).Y
                                        midpoints.Add(midpoint)
                                        listOfdrawfenceobject.Add(New DrawFenceObject(shape, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                        listoffencediagrams(k1).isconectedtotheright = True
                                    End If
                                Next
                                ' midpointsref becomes the same list object as midpoints, so both
                                ' names always see the same points, including after the sort
                                ' below.
                                midpointsref = midpoints
                                Dim previouspoint As New PointF
                                Dim rangeindex As New List(Of Integer)
                                rangeindex.Add(0)
                                rangeindex.Add(0)
                                ' Each free right block is cut so that its left part reaches the
                                ' boundary. rangeindex(0) and rangeindex(1) mark the first and
                                ' last boundary points inside the block, which become extra
                                ' polygon corners.
                                For k1 As Integer = rightlist(rp - 1) To rightlist(rp) - 1
                                    rangeindex(0) = 0
                                    rangeindex(1) = 0
                                    If Not listoffencediagrams(k1).isconectedtotheleft Then
                                        Dim borderpoints As New List(Of PointF)
                                        Dim shape(3) As PointF
                                        shape(0) = listoffencediagrams(k1).PointTopLeft
                                        shape(1) = listoffencediagrams(k1).PointBottomLeft
                                        shape(2) = listoffencediagrams(k1).PointBottomLeft
                                        shape(3) = listoffencediagrams(k1).PointTopLeft
                                        ' When the boundary is one vertical line, the block's top
                                        ' and bottom are mapped across at that chainage, each
                                        ' keeping its relative position between the bottom and top
                                        ' lines. A line whose two ends have equal elevation is
                                        ' used as an exact constant.
                                        If midpointsref(0).X = midpointsref(midpointsref.Count - 1).X Then
                                            Dim xsplit As Double = midpoints(0).X
                                            Dim ybottomleft As Double = bottomslope * midpointsref(0).X + bottomconst
                                            Dim ytopleft As Double = topslope * midpointsref(0).X + topconst
                                            Dim ybottomright As Double = bottomslope * shape(2).X + bottomconst
                                            Dim ytopright As Double = topslope * shape(2).X + topconst
                                            If bottomy1 = bottomy2 Then
                                                ybottomleft = bottomy1
                                                ybottomright = bottomy1
                                            End If
                                            If topy1 = topy2 Then
                                                ytopleft = topy1
                                                ytopright = topy1
                                            End If
                                            ' Example: at the block the lines are at 0 and 10 and
                                            ' a corner is at 6, while at the split they are at -2
                                            ' and 8. That gives -2 - (-2 - 8) * (0 - 6) / (0 - 10)
                                            ' = 4, which is also 60 percent of the way up.
                                            shape(2).Y = ybottomleft - (ybottomleft - ytopleft) * (ybottomright - shape(2).Y) / (ybottomright - ytopright)
                                            shape(2).X = xsplit
                                            shape(3).Y = ybottomleft - (ybottomleft - ytopleft) * (ybottomright - shape(3).Y) / (ybottomright - ytopright)
                                            shape(3).X = xsplit
                                            listOfdrawfenceobject.Add(New DrawFenceObject(shape, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                            listoffencediagrams(k1).isconectedtotheleft = True
                                        Else
                                            ' Otherwise the boundary is a polyline. Its points are
                                            ' sorted by elevation, highest first, subject to the
                                            ' lastx check, and each segment that spans the block's
                                            ' mapped bottom or top supplies the cut point by
                                            ' intersection.
                                            Dim lastx As Double = -999
                                            For s1 As Integer = 0 To midpoints.Count - 1
                                                For s2 As Integer = s1 + 1 To midpoints.Count - 1
                                                    If midpoints(s1).Y < midpoints(s2).Y And midpoints(s2).X <> lastx Then
                                                        Dim swappoint As PointF = midpoints(s1)
                                                        midpoints(s1) = midpoints(s2)
                                                        midpoints(s2) = swappoint
                                                    End If
                                                    If s2 = midpoints.Count - 1 Then
                                                        lastx = midpoints(s1).X
                                                    End If
                                                Next
                                            Next
                                            midpoints = midpointsref
                                            For g1 As Integer = 1 To midpoints.Count - 1
                                                If midpoints(g1).Y <> midpoints(g1 - 1).Y Then
                                                    If midpoints(g1).X = midpoints(g1 - 1).X Then
                                                        Dim xvertical As Double = midpoints(g1).X
                                                        Dim yb1 As Double = bottomslope * shape(g1).X + bottomconst
                                                        Dim yt1 As Double = topslope * shape(g1).X + topconst
                                                        Dim yb2 As Double = bottomslope * shape(3).X + bottomconst
                                                        Dim yt2 As Double = topslope * shape(2).X + topconst
                                                        If bottomy1 = bottomy2 Then
                                                            yb1 = bottomy1
                                                            yb2 = bottomy1
                                                        End If
                                                        If topy1 = topy2 Then
                                                            yt1 = topy1
                                                            yt2 = topy1
                                                        End If
                                                        shape(2).Y = yb1 - (yb1 - yt1) * (yb2 - shape(2).Y) / (yb2 - yt2)
                                                        shape(2).X = xvertical
                                                        shape(3).Y = yb1 - (yb1 - yt1) * (yb2 - shape(3).Y) / (yb2 - yt2)
                                                        shape(3).X = xvertical
                                                        listOfdrawfenceobject.Add(New DrawFenceObject(shape, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                                        listoffencediagrams(k1).isconectedtotheleft = True
                                                    Else
                                                        ' ycut1 and ycut2 map the block's bottom and top
                                                        ' from the span between the lines at the block onto
                                                        ' the span at the first boundary point.
                                                        Dim ybottomstart As Double = midpoints(0).X * bottomslope + bottomconst
                                                        Dim ytopstart As Double = midpoints(0).X * topslope + topconst
                                                        Dim ybottomend As Double = shape(2).X * bottomslope + bottomconst
                                                        Dim ytopend As Double = shape(3).X * topslope + topconst
                                                        Dim ycut1 As Double = ytopstart - (ytopstart - ybottomstart) / (ytopend - ybottomend) * (ytopend - shape(1).Y)
                                                        Dim ycut2 As Double = ytopstart - (ytopstart - ybottomstart) / (ytopend - ybottomend) * (ytopend - shape(0).Y)
                                                        ' The corner moves to where this segment reaches the
                                                        ' cut height, at x = (y - const) / slope, and
                                                        ' rangeindex records which boundary points lie
                                                        ' inside the block.
                                                        If midpoints(g1 - 1).Y >= ycut1 And midpoints(g1).Y <= ycut1 Then
                                                            Dim cutslope As Double = (midpoints(g1).Y - midpoints(g1 - 1).Y) / (midpoints(g1).X - midpoints(g1 - 1).X)
                                                            Dim cutconst As Double = midpoints(g1).Y - cutslope * midpoints(g1).X
                                                            shape(2).Y = ycut1
                                                            shape(2).X = (ycut1 - cutconst) / cutslope
                                                            If ycut1 > ycut2 Then
                                                                rangeindex(0) = g1
                                                            ElseIf ycut1 < ycut2 Then
                                                                rangeindex(1) = g1 - 1
                                                            End If
                                                        End If
                                                        If midpoints(g1 - 1).Y >= ycut2 And midpoints(g1).Y <= ycut2 Then
                                                            Dim cutslope As Double = (midpoints(g1).Y - midpoints(g1 - 1).Y) / (midpoints(g1).X - midpoints(g1 - 1).X)
                                                            Dim cutconst As Double = midpoints(g1).Y - cutslope * midpoints(g1).X
                                                            shape(3).Y = ycut2
                                                            shape(3).X = (ycut2 - cutconst) / cutslope
                                                            If ycut1 > ycut2 Then
                                                                rangeindex(1) = g1 - 1
                                                            ElseIf ycut1 < ycut2 Then
                                                                rangeindex(0) = g1
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            ' The first block of the gap starts at the top
                                            ' boundary point and the last ends at the bottom one;
                                            ' each block in between starts where the previous one
                                            ' ended, so neighbouring pieces share corners.
                                            If k1 = rightlist(rp - 1) + firstoffset Then
                                                shape(3).X = midpoints(0).X
                                                shape(3).Y = midpoints(0).Y
                                                For a1 As Integer = 1 To midpoints.Count - 1
                                                    If shape(3).Y >= midpoints(a1).Y And shape(3).Y <= midpoints(a1 - 1).Y Then rangeindex(0) = a1
                                                Next
                                            End If
                                            If k1 = rightlist(rp) - 1 Then
                                                shape(2).X = midpoints(midpoints.Count - 1).X
                                                shape(2).Y = midpoints(midpoints.Count - 1).Y
                                                For a1 As Integer = 1 To midpoints.Count - 1
                                                    If shape(2).Y >= midpoints(a1).Y And shape(2).Y <= midpoints(a1 - 1).Y Then rangeindex(1) = a1 - 1
                                                Next
                                            End If
                                            If k1 > rightlist(rp - 1) + 1 Then
                                                shape(3) = previouspoint
                                                For a1 As Integer = 1 To midpoints.Count - 1
                                                    If shape(3).Y >= midpoints(a1).Y And shape(3).Y <= midpoints(a1 - 1).Y Then rangeindex(0) = a1
                                                Next
                                            End If
                                            ' Boundary points from rangeindex(1) back up to
                                            ' rangeindex(0) are appended after the bottom corner,
                                            ' so the outline returns along the boundary to the top
                                            ' corner. With no such points, the plain quadrilateral
                                            ' is used.
                                            If rangeindex(1) > 0 Then
                                                If rangeindex(0) > rangeindex(1) Then
                                                    Dim tempindex As Integer = rangeindex(1)
                                                    rangeindex(1) = rangeindex(0)
                                                    rangeindex(0) = tempindex
                                                End If
                                                For a1 As Integer = rangeindex(0) To rangeindex(1)
                                                    borderpoints.Add(midpoints(rangeindex(1) + rangeindex(0) - a1))
                                                Next
                                            End If
                                            If borderpoints.Count > 0 Then
                                                ' Corner order: top cut, block top, block bottom,
                                                ' bottom cut, then the boundary points.
                                                Dim polygon(borderpoints.Count + 3) As PointF
                                                polygon(0) = shape(3)
                                                polygon(1) = listoffencediagrams(k1).PointTopLeft
                                                polygon(2) = listoffencediagrams(k1).PointBottomLeft
                                                polygon(3) = shape(2)
                                                If borderpoints.Count > 0 Then
                                                    For a1 As Integer = 0 To borderpoints.Count - 1
                                                        polygon(a1 + 4).X = borderpoints(a1).X
                                                        polygon(a1 + 4).Y = borderpoints(a1).Y
                                                    Next
                                                End If
                                                listOfdrawfenceobject.Add(New DrawFenceObject(polygon, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                            Else
                                                listOfdrawfenceobject.Add(New DrawFenceObject(shape, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                            End If
                                            ' Remembered as the start point of the next block's
                                            ' piece.
                                            previouspoint.X = shape(2).X
                                            previouspoint.Y = shape(2).Y
                                            listoffencediagrams(k1).isconectedtotheleft = True
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                    'close the bottom of the two columns
                    Dim lastfence As Integer = listoffencediagrams.Count - 1
                    ' Lines for closing the bottom. The end-top line runs through the tops of the
                    ' blocks after the second-to-last boundary entries, clamped to the last block;
                    ' the end-bottom line runs through the bottoms of the blocks before the end
                    ' entries. The corners are held as Integer, so they are rounded to whole
                    ' units.
                    Dim endtopx1 As Integer = listoffencediagrams(Math.Min(leftlist(leftlist.Count - 1 - 1) + 1, lastfence)).PoinTopRight.X
                    Dim endtopx2 As Integer = listoffencediagrams(Math.Min(rightlist(rightlist.Count - 1 - 1) + 1, lastfence)).PointTopLeft.X
                    Dim endtopy1 As Integer = listoffencediagrams(Math.Min(leftlist(leftlist.Count - 1 - 1) + 1, lastfence)).PoinTopRight.Y
                    Dim endtopy2 As Integer = listoffencediagrams(Math.Min(rightlist(rightlist.Count - 1 - 1) + 1, lastfence)).PointTopLeft.Y
                    Dim endtopslope As Double = (endtopy1 - endtopy2) / (endtopx1 - endtopx2)
                    Dim endtopconst As Double = endtopy2 - endtopslope * endtopx2
                    Dim endbotx1 As Integer = listoffencediagrams(leftlist(leftlist.Count - 1) - 1).PoinBottomRight.X
                    Dim endbotx2 As Integer = listoffencediagrams(rightlist(rightlist.Count - 1) - 1).PointBottomLeft.X
                    Dim endboty1 As Integer = listoffencediagrams(leftlist(leftlist.Count - 1) - 1).PoinBottomRight.Y
                    Dim endboty2 As Integer = listoffencediagrams(rightlist(rightlist.Count - 1) - 1).PointBottomLeft.Y
                    Dim endbotslope As Double = (endboty1 - endboty2) / (endbotx1 - endbotx2)
                    Dim endbotconst As Double = endboty2 - endbotslope * endbotx2
                    ' Only the right side has blocks below the last link: its free blocks fan into
                    ' the bottom corner of the left end block.
                    If leftlist(leftlist.Count - 1 - 1) = leftlist(leftlist.Count - 1) And rightlist(rightlist.Count - 1) > rightlist(rightlist.Count - 1 - 1) Then
                        For k1 As Integer = rightlist(rightlist.Count - 1 - 1) To rightlist(rightlist.Count - 1) - 1
                            If Not listoffencediagrams(k1).isconectedtotheleft Then
                                Dim wedge(2) As PointF
                                wedge(0) = listoffencediagrams(k1).PointTopLeft
                                wedge(1) = listoffencediagrams(k1).PointBottomLeft
                                wedge(2) = listoffencediagrams(leftlist(leftlist.Count - 1)).PoinBottomRight
                                listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                listoffencediagrams(k1).isconectedtotheleft = True
                            End If
                        Next
                    ElseIf rightlist(rightlist.Count - 1 - 1) = rightlist(rightlist.Count - 1) And leftlist(leftlist.Count - 1) > leftlist(leftlist.Count - 1 - 1) Then
                        For k1 As Integer = leftlist(leftlist.Count - 1 - 1) To leftlist(leftlist.Count - 1) - 1
                            If Not listoffencediagrams(k1).isconectedtotheright Then
                                Dim wedge(2) As PointF
                                wedge(0) = listoffencediagrams(k1).PoinTopRight
                                wedge(1) = listoffencediagrams(k1).PoinBottomRight
                                wedge(2) = listoffencediagrams(rightlist(rightlist.Count - 1)).PointBottomLeft
                                listOfdrawfenceobject.Add(New DrawFenceObject(wedge, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                listoffencediagrams(k1).isconectedtotheright = True
                            End If
                        Next
                    ElseIf rightlist(rightlist.Count - 1 - 1) = rightlist(rightlist.Count - 1) And leftlist(leftlist.Count - 1 - 1) = leftlist(leftlist.Count - 1) Then
                        Continue For
                    ElseIf leftlist(leftlist.Count - 1) > leftlist(leftlist.Count - 1 - 1) And rightlist(rightlist.Count - 1) > rightlist(rightlist.Count - 1 - 1) Then
                        Dim sidepoints As New List(Of PointF)
                        Dim edgepoints As New List(Of PointF)
                        Dim edgepoint As New PointF
                        For k1 As Integer = leftlist(leftlist.Count - 1 - 1) To leftlist(leftlist.Count - 1) - 1
                            If Not listoffencediagrams(k1).isconectedtotheright Then
                                Dim shape(3) As PointF
                                shape(0) = listoffencediagrams(k1).PoinTopRight
                                shape(1) = listoffencediagrams(k1).PoinBottomRight
                                shape(2) = listoffencediagrams(k1).PoinBottomRight
                                shape(3) = listoffencediagrams(k1).PoinTopRight
                                shape(2).X = shape(2).X + FenceDiagrambottomlength * (listoffencediagrams(rightlist(rightlist.Count - 1 - 1)).PointTopLeft.X - shape(2).X) / 100
                                shape(3).X = shape(3).X + FenceDiagramtoplength * (listoffencediagrams(rightlist(rightlist.Count - 1 - 1)).PointTopLeft.X - shape(3).X) / 100
                                Dim ytopleft As Double = listoffencediagrams(leftlist(leftlist.Count - 2) + 1).PoinTopRight.Y
                                Dim ybottomleft As Double = listoffencediagrams(leftlist(leftlist.Count - 1) - 1).PoinBottomRight.Y
                                Dim ybot3 As Double = endbotslope * shape(3).X + endbotconst
                                Dim ytop3 As Double = endtopslope * shape(3).X + endtopconst
                                Dim ybot2 As Double = endbotslope * shape(2).X + endbotconst
                                Dim ytop2 As Double = endtopslope * shape(2).X + endtopconst
                                If k1 = leftlist(leftlist.Count - 1) - 1 Then shape(2).Y = endbotslope * shape(2).X + endbotconst
                                If k1 <> leftlist(leftlist.Count - 1) Then shape(3).Y = endtopslope * shape(3).X + endtopconst - (ytop3 - ybot3) / (ytopleft - ybottomleft) * (ytopleft - shape(3).Y)
                                If k1 <> leftlist(leftlist.Count - 1) - 1 Then shape(2).Y = endtopslope * shape(2).X + endtopconst - (ytop2 - ybot2) / (ytopleft - ybottomleft) * (ytopleft - shape(2).Y)
                                If k1 = leftlist(leftlist.Count - 2) + 1 Then shape(3).Y = endtopslope * shape(3).X + endtopconst
                                edgepoint.X = shape(3).X
                                edgepoint.Y = shape(3).Y
                                edgepoints.Add(edgepoint)
                                edgepoint.X = shape(2).X
                                edgepoint.Y = shape(2).Y
                                edgepoints.Add(edgepoint)
                                ' sidepoints keeps the edge points in the order they were added,
                                ' because edgepoints is later sorted by elevation.
                                sidepoints.Add(edgepoints(edgepoints.Count - 2))
                                sidepoints.Add(edgepoints(edgepoints.Count - 1))
                                listOfdrawfenceobject.Add(New DrawFenceObject(shape, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                listoffencediagrams(k1).isconectedtotheright = True
                            End If
                        Next
                        Dim lastpoint As New PointF
                        Dim haslastpoint As Boolean = False
                        For k1 As Integer = rightlist(rightlist.Count - 1 - 1) To rightlist(rightlist.Count - 1) - 1
                            If Not listoffencediagrams(k1).isconectedtotheleft Then
                                Dim shape(3) As PointF
                                shape(0) = listoffencediagrams(k1).PointTopLeft
                                shape(1) = listoffencediagrams(k1).PointBottomLeft
                                shape(2) = listoffencediagrams(k1).PointBottomLeft
                                shape(3) = listoffencediagrams(k1).PointTopLeft
                                ' With a single vertical edge, the right block's top and bottom
                                ' are mapped onto it between the end-top line and the last edge
                                ' point.
                                If edgepoints(0).X = edgepoints(edgepoints.Count - 1).X Then
                                    Dim xsplit As Double = edgepoints(0).X
                                    Dim ystart As Double = endtopslope * edgepoints(0).X + endtopconst
                                    Dim yend As Double = edgepoints(edgepoints.Count - 1).Y
                                    Dim ytopright As Double = endtopslope * shape(2).X + endtopconst
                                    Dim ybottomright As Double = listoffencediagrams(rightlist(rightlist.Count - 1) - 1).PointBottomLeft.Y
                                    shape(2).Y = ystart - (ystart - yend) * (ytopright - shape(2).Y) / (ytopright - ybottomright)
                                    shape(2).X = xsplit
                                    shape(3).Y = ystart - (ystart - yend) * (ytopright - shape(3).Y) / (ytopright - ybottomright)
                                    shape(3).X = xsplit
                                    listOfdrawfenceobject.Add(New DrawFenceObject(shape, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                    listoffencediagrams(k1).isconectedtotheleft = True
                                Else
                                    ' Otherwise edgepoints are sorted by elevation, highest first,
                                    ' subject to the lastx check, and each segment that spans the
                                    ' mapped bottom or top height supplies the cut corner.
                                    Dim lastx As Double = 0
                                    Dim innerpoints As New List(Of PointF)
                                    For s1 As Integer = 0 To edgepoints.Count - 1
                                        For s2 As Integer = s1 + 1 To edgepoints.Count - 1
                                            If edgepoints(s1).Y < edgepoints(s2).Y And edgepoints(s2).X <> lastx Then
                                                Dim swappoint As PointF = edgepoints(s1)
                                                edgepoints(s1) = edgepoints(s2)
                                                edgepoints(s2) = swappoint
                                            End If
                                            If s2 = edgepoints.Count - 1 Then
                                                lastx = edgepoints(s1).X
                                            End If
                                        Next
                                    Next
                                    Dim ytopcolumn As Double = listoffencediagrams(rightlist(rightlist.Count - 2)).PoinTopRight.Y
                                    Dim ybottomcolumn As Double = listoffencediagrams(rightlist(rightlist.Count - 1) - 1).PoinBottomRight.Y
                                    For g1 As Integer = 1 To edgepoints.Count - 1
                                        If edgepoints(g1).Y <> edgepoints(g1 - 1).Y Then
                                            Dim ycut1, ycut2, xcut1, xcut2 As Double
                                            If edgepoints(g1).X = edgepoints(g1 - 1).X Then
                                                Dim dtop As Double = endtopslope * shape(3).X + endtopconst - shape(3).Y
                                                Dim dbottom As Double = endtopslope * shape(2).X + endtopconst - shape(2).Y
                                                Dim yfirst As Double = edgepoints(0).Y
                                                Dim ylast As Double = edgepoints(edgepoints.Count - 1).Y
                                                Dim yscaled3 As Double = endtopslope * shape(3).X + endtopconst - (ybottomcolumn - (endtopslope * shape(3).X + endtopconst)) / (ytopcolumn - ybottomcolumn) * (shape(3).Y - ytopcolumn)
                                                Dim ytopat2 As Double = endtopslope * shape(2).X + endtopconst
                                                Dim yscaled2 As Double = endtopslope * shape(2).X + endtopconst - (ybottomcolumn - (endtopslope * shape(2).X + endtopconst)) / (ytopcolumn - ybottomcolumn) * (shape(2).Y - ytopcolumn)
                                                ycut1 = yfirst - (yfirst - ylast) * dbottom / (yscaled3 - yscaled2)
                                                ycut2 = yfirst - (yfirst - ylast) * dtop / (ytopat2 - yscaled2)
                                                xcut1 = edgepoints(g1).X
                                                xcut2 = edgepoints(g1).X
                                            Else
                                                Dim ylast As Double = edgepoints(edgepoints.Count - 1).Y
                                                Dim ytoplast As Double = edgepoints(edgepoints.Count - 1).X * endtopslope + endtopconst
                                                Dim ytopat2 As Double = shape(2).X * endtopslope + endtopconst
                                                Dim ylastcolumn As Double = listoffencediagrams(listoffencediagrams.Count - 1).PointTopLeft.Y
                                                Dim segslope As Double = (edgepoints(g1).Y - edgepoints(g1 - 1).Y) / (edgepoints(g1).X - edgepoints(g1 - 1).X)
                                                Dim segconst As Double = edgepoints(g1).Y - segslope * edgepoints(g1).X
                                                ycut1 = ytoplast - (ytoplast - ylast) / (ytopat2 - ylastcolumn) * (ytopat2 - shape(2).Y)
                                                ycut2 = ytoplast - (ytoplast - ylast) / (ytopat2 - ylastcolumn) * (ytopat2 - shape(3).Y)
                                                xcut1 = (ycut1 - segconst) / segslope
                                                xcut2 = (ycut2 - segconst) / segslope
                                            End If
                                            If edgepoints(g1 - 1).Y >= ycut1 And edgepoints(g1).Y <= ycut1 Then
                                                shape(2).Y = ycut1
                                                shape(2).X = xcut1
                                            End If
                                            If edgepoints(g1 - 1).Y >= ycut2 And edgepoints(g1).Y <= ycut2 Then
                                                shape(3).X = xcut2
                                                shape(3).Y = ycut2
                                            End If
                                        End If
                                    Next
                                    ' Each block after the first starts at the previous block's
                                    ' bottom cut; the first block starts at the top edge point and
                                    ' the last ends at the bottom one.
                                    If haslastpoint Then shape(3) = lastpoint
                                    If k1 = rightlist(rightlist.Count - 2) + 1 Then
                                        shape(3).X = edgepoints(0).X
                                        shape(3).Y = edgepoints(0).Y
                                    End If
                                    If k1 = rightlist(rightlist.Count - 1) - 1 Then
                                        shape(2).X = edgepoints(edgepoints.Count - 1).X
                                        shape(2).Y = edgepoints(edgepoints.Count - 1).Y
                                    End If
                                    ' Side points that lie between the block's new bottom and top,
                                    ' taken from the second-to-last back to the first, become
                                    ' extra corners after the bottom cut.
                                    For a1 As Integer = 1 To sidepoints.Count - 1
                                        If sidepoints(sidepoints.Count - 1 - a1).Y >= shape(2).Y And sidepoints(sidepoints.Count - 1 - a1).Y <= shape(3).Y Then
                                            Dim sidepoint As New PointF
                                            sidepoint.X = sidepoints(sidepoints.Count - 1 - a1).X
                                            sidepoint.Y = sidepoints(sidepoints.Count - 1 - a1).Y
                                            innerpoints.Add(sidepoint)
                                        End If
                                    Next
                                    If innerpoints.Count > 0 Then
                                        Dim polygon(innerpoints.Count + 3) As PointF
                                        polygon(0) = shape(3)
                                        polygon(1) = listoffencediagrams(k1).PointTopLeft
                                        polygon(2) = listoffencediagrams(k1).PointBottomLeft
                                        polygon(3) = shape(2)
                                        If innerpoints.Count > 0 Then
                                            For a1 As Integer = 0 To innerpoints.Count - 1
                                                polygon(a1 + 4).X = innerpoints(a1).X
                                                polygon(a1 + 4).Y = innerpoints(a1).Y
                                            Next
                                        End If
                                        listOfdrawfenceobject.Add(New DrawFenceObject(polygon, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                    Else
                                        listOfdrawfenceobject.Add(New DrawFenceObject(shape, listoffencediagrams(k1).ItemName, listoffencediagrams(k1).MyBrush, listoffencediagrams(k1).MyPen, listoffencediagrams(k1).SoilDBId, listoffencediagrams(k1)))
                                    End If
                                    ' Stored so that the next right block starts here.
                                    lastpoint = shape(2)
                                    haslastpoint = True
                                    listoffencediagrams(k1).isconectedtotheleft = True
                                End If
                            End If
                        Next
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Draws each stored polygon's outline and then its fill with the object's own pen and
        ''' brush. The points are used as stored, without the chainage-to-pixel conversion that
        ''' DrawFenceObject.draw applies. Both tables are sorted by chainage in place first; the
        ''' drawing itself does not read them.
        ''' </summary>
        Sub drawfencediagram(ByRef g As Graphics, ByRef xotable As List(Of Double), ByRef inttable As List(Of Integer))

            'sort making so in inttable there are boring with X listed in ascending order
            For i As Integer = 0 To xotable.Count - 1
                For t As Integer = 1 To xotable.Count - 1
                    If xotable(i) > xotable(t) And i < t Then
                        Dim xtemp As Double = xotable(i)
                        xotable(i) = xotable(t)
                        xotable(t) = xtemp
                        Dim itemp = inttable(i)
                        inttable(i) = inttable(t)
                        inttable(t) = itemp
                    End If
                Next t

            Next i
            'draw fence diagram using listOfdrawfenceobject
            For i As Integer = 0 To listOfdrawfenceobject.Count - 1
                g.DrawPolygon(listOfdrawfenceobject(i).Pen, listOfdrawfenceobject(i).Points)
                g.FillPolygon(listOfdrawfenceobject(i).Brush, listOfdrawfenceobject(i).Points)
            Next

        End Sub
        ''' <summary>
        ''' Builds a boring at chainage xa by cutting the fence polygons vertically. xa is clamped
        ''' to the path (0 to its length), then to 0.01 inside the span from the first point of the
        ''' first polygon to the last point of the last polygon. Returns Nothing when there are no
        ''' polygons or none is crossed. Example: xa 250 on a 200 path whose polygons span 10 to 180
        ''' is cut at 179.99.
        ''' </summary>
        Function GenerateBoringAtX(ByRef xa As Double) As Boring

            If listOfdrawfenceobject Is Nothing Then Return Nothing
            If listOfdrawfenceobject.Count = 0 Then Return Nothing

            Dim myBoringx As Double
            Dim mypathlength As Double = 0
            Dim mypathLength1 As Double = Path.GetLength

            myBoringx = Math.Max(xa, mypathlength)
            myBoringx = Math.Min(myBoringx, mypathLength1)
            Dim XminSearch As Double = listOfdrawfenceobject(0).Points(0).X + 0.01
            Dim indlist As Integer = listOfdrawfenceobject.Count - 1
            Dim indPoint = listOfdrawfenceobject(indlist).Points.GetUpperBound(0)
            Dim XmaxSearch As Double = listOfdrawfenceobject(indlist).Points(indPoint).X - 0.01

            myBoringx = Math.Max(myBoringx, XminSearch)
            myBoringx = Math.Min(myBoringx, XmaxSearch)

            Dim matlist As List(Of Materials) = GenerateBoreholeMatListInsideFenceDiagram(myBoringx)

            ' MyLayers(0) is a placeholder; real layers start at index 1, as the layer loops in
            ' this file expect.
            Dim mybo As New Boring(True, False)
            mybo.MyLayers.Add(New SoilLayer)
            ' The name is the prefix followed by the chainage rounded to three decimals.
            mybo.Name = "B@x.local" & Math.Round(myBoringx, 3)
            If matlist Is Nothing = False Then
                ' Slices are sorted by top elevation, highest first.
                matlist.Sort(Function(a, b) b.Top.CompareTo(a.Top))
                For Each m As Materials In matlist
                    ' The Count > 1 test lets the first slice through unconditionally. Example:
                    ' slices with tops 8 sand, 5 sand and 2 clay give layers at 8 and 2.
                    If mybo.MyLayers.Count > 1 AndAlso mybo.MyLayers(mybo.MyLayers.Count - 1).LayerIndx = m.SoilIndex Then Continue For

                    Dim sl As New SoilLayer

                    ' Only the top is kept; each layer's bottom is implied by the next one. Layers
                    ' are taken from the highest top down, and a slice of the same soil as the
                    ' layer above continues that layer.
                    sl.EL = m.Top

                    sl.Ko = m.Ko
                    sl.OCR = m.OCR
                    sl.LayerIndx = m.SoilIndex
                    mybo.MyLayers.Add(sl)
                Next
                ' If only the placeholder is left, no slice produced a layer.
                If mybo.MyLayers.Count = 1 Then
                    Return Nothing
                Else
                    Return mybo
                End If

            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Collects one Materials slice per polygon that the vertical line at xa crosses, using
        ''' Inter_ClosedPath_X for the two crossing elevations. Max and Min order top and bottom,
        ''' whatever order they come back in. Polygons without points are skipped, and the result is
        ''' an empty list, never Nothing, when nothing is crossed.
        ''' </summary>
        Function GenerateBoreholeMatListInsideFenceDiagram(ByRef xa As Double) As List(Of Materials)
            Dim ml As New List(Of Materials)

            For i As Integer = 0 To listOfdrawfenceobject.Count - 1
                If listOfdrawfenceobject(i).Points Is Nothing = False Then
                    Dim yb As Double
                    Dim yt As Double

                    If Inter_ClosedPath_X(listOfdrawfenceobject(i).Points, yb, yt, xa) = True Then
                        Dim mat As New Materials
                        mat.Bottom = Math.Min(yt, yb)
                        mat.Top = Math.Max(yt, yb)
                        mat.MaterialName = listOfdrawfenceobject(i).ItemName
                        mat.X = xa
                        mat.Ko = Me.listOfdrawfenceobject(i).Ko
                        mat.OCR = Me.listOfdrawfenceobject(i).OCR

                        mat.SoilIndex = Me.listOfdrawfenceobject(i).SoilIndex
                        ml.Add(mat)
                    End If

                End If
            Next
            Return ml

        End Function

        ''' <summary>
        ''' Index of the first plan whose Tag equals MyTag, or -1 for a missing or empty list, or
        ''' when no plan matches.
        ''' </summary>
        Public Shared Function ReturnIndexByTag(ByRef MyTag As String, ByRef L As List(Of CrossSectionPlan)) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            For i As Integer = 0 To L.Count - 1
                If L(i).Tag = MyTag Then
                    Return i
                End If
            Next
            Return -1
        End Function

    End Class
    ''' <summary>
    ''' One entry on a section. ItemType says which list Index points into, x is the item's chainage
    ''' along the path, and z is the elevation of its boring.
    ''' </summary>
    Public Class CrossSectionItem
        Public ItemType As Integer
        Public Const ItemType_Boring As Integer = 0
        Public Const ItemType_SPT As Integer = 1
        Public Const ItemType_CPT As Integer = 2
        Public Const ItemType_GeologicalUnit As Integer = 4
        ''' <summary>
        ''' Boring list index for boring and geological-unit items, SPT record index for SPT items,
        ''' and CPT log index for CPT items.
        ''' </summary>
        Public Index As Integer
        Public x As Double
        ''' <summary>
        ''' Elevation Z of the boring the item came from, also for SPT and CPT items.
        ''' </summary>
        Public z As Double
        ''' <summary>
        ''' Writes the four fields as child elements under a CrossSectionItem element whose ID is
        ''' the position number supplied by the caller.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("CrossSectionItem")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("ItemType", ItemType)
            w.WriteElementString("Index", Index)
            w.WriteElementString("x", x)
            w.WriteElementString("z", z)
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Reads fields by element name in any order; missing fields keep their defaults, and text
        ''' converts implicitly to numbers.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNodeList)

            For Each xi As XmlNode In XL
                Select Case xi.LocalName()
                    Case "ItemType"
                        ItemType = xi.InnerText
                    Case "Index"
                        Index = xi.InnerText
                    Case "x"
                        x = xi.InnerText
                    Case "z"
                        z = xi.InnerText

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Puts a new item with the same four fields into c; the object c referred to before is not
        ''' changed.
        ''' </summary>
        Sub Copy(ByRef c As MOD_CrossSectionPlan.CrossSectionItem)
            c = New CrossSectionItem
            c.ItemType = Me.ItemType
            c.Index = Me.Index
            c.x = Me.x
            c.z = Me.z
        End Sub
    End Class

    ''' <summary>
    ''' Links from one column to the next, stored as six parallel lists. Position r in every list
    ''' describes the same link, so entries must always be added, removed or swapped together.
    ''' </summary>
    Public Class columnsconnection
        ''' <summary>
        ''' Layer tags (itemtag) of the linked blocks in the left and right columns.
        ''' </summary>
        Public ListofLeft As New List(Of Integer)
        Public ListofRight As New List(Of Integer)
        ''' <summary>
        ''' Absolute difference between the midpoint elevations of the two blocks.
        ''' </summary>
        Public Diferrence As New List(Of Integer)
        ''' <summary>
        ''' Indices into listoffencediagrams of the left and right blocks.
        ''' </summary>
        Public Leftitem As New List(Of Integer)
        Public Rightitem As New List(Of Integer)
        ''' <summary>
        ''' Thickness of the thicker of the two blocks.
        ''' </summary>
        Public size As New List(Of Double)
    End Class

    ''' <summary>
    ''' One filled fence shape: a closed polygon in chainage and elevation coordinates, with the
    ''' soil it belongs to. Ko, OCR and SoilIndex come from the source block, and
    ''' GenerateBoreholeMatListInsideFenceDiagram copies them into each slice.
    ''' </summary>
    Public Class DrawFenceObject

        Public Points() As PointF
        Public ItemName As String = ""
        Public Brush As SolidBrush
        Public Pen As Pen
        Public SoilIndex As Integer
        Public Ko As Double
        Public OCR As Double
        Public SoilDBId As Integer
        Sub New()

        End Sub
        ''' <summary>
        ''' Keeps the given array itself rather than a copy, so later changes to that array show in
        ''' the polygon. The soil properties are taken from o when o is given.
        ''' </summary>
        Friend Sub New(ByRef Points1() As PointF, ByRef itemname1 As String, ByRef brush1 As SolidBrush, ByRef pen1 As Pen, ByRef SoilDBId1 As Integer, ByRef o As FenceDiagramObject)
            Points = Points1
            ItemName = itemname1
            Brush = brush1
            Pen = pen1
            Me.SoilDBId = SoilDBId1
            If o Is Nothing = False Then
                Me.SoilIndex = o.SoilIndex
                Me.Ko = o.Ko
                Me.OCR = o.OCR

            End If

        End Sub
        ''' <summary>
        ''' Fills and outlines the polygon on the section. The fill colour is looked up again: every
        ''' layer of the given borings whose soil has this SoilDBId sets it, the last match wins,
        ''' and with no match the brush stays black. Points become pixels as Xo + (X - Xmin) *
        ''' ScaleX and Yo + (Ymax - Y) * ScaleY. With ShowTransparentB the colour takes alpha
        ''' TranLevel, which Color.FromArgb requires to be 0 to 255.
        ''' </summary>
        Public Sub draw(ByRef MyBl As List(Of Boring), ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef inttable As List(Of Integer), Xotable As List(Of Double), ByRef listoffencediagrams As List(Of FenceDiagramObject), ByRef P3 As Project3D_Deep)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim MyPen As New Pen(Color.Black)
            Dim MyBoring As New Boring(False, False)
            ' Assigns a new empty list to the ByRef argument, so a caller that passes its own
            ' field ends up with an empty field.
            listoffencediagrams = New List(Of FenceDiagramObject)

            'sort making so in inttable there are boring with X listed in ascending order
            For i As Integer = 0 To Xotable.Count - 1
                For t As Integer = 1 To Xotable.Count - 1
                    If Xotable(i) > Xotable(t) And i < t Then
                        Dim xtemp As Double = Xotable(i)
                        Xotable(i) = Xotable(t)
                        Xotable(t) = xtemp
                        Dim itemp = inttable(i)
                        inttable(i) = inttable(t)
                        inttable(t) = itemp
                    End If
                Next t

            Next i
            For j As Integer = 0 To inttable.Count - 1
                MyBoring = MyBl(inttable(j))
                Dim materiallist = MyBoring.Nlayers

                For i As Integer = 1 To materiallist
                    If P3.Soils(MyBoring.MyLayers(i).LayerIndx).DatabaseID = Me.SoilDBId Then
                        MyBrush.Dispose()
                        MyBrush = New SolidBrush(P3.Soils(MyBoring.MyLayers(i).LayerIndx).Color)


                    End If

                Next

            Next

            ' Both early exits dispose the brush and pen created above; nothing is drawn for a
            ' polygon with no points.
            If Me.Points Is Nothing Then MyBrush.Dispose() : MyPen.Dispose() : Exit Sub
            Dim np As Integer = Me.Points.GetUpperBound(0)
            If np < 0 Then MyBrush.Dispose() : MyPen.Dispose() : Exit Sub
            Dim p(np) As PointF
            For i As Integer = 0 To np
                p(i).X = Xo + (Me.Points(i).X - MyG.Xmin) * MyG.ScaleX
                p(i).Y = Yo + (MyG.Ymax - Me.Points(i).Y) * MyG.ScaleY
            Next

            If ShowTransparentB Then MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)

            Dim GRP As New System.Drawing.Drawing2D.GraphicsPath
            GRP.AddLines(p)
            GRP.CloseFigure()
            ' The figure is closed before filling and outlining, so the last point connects back
            ' to the first.
            g.FillPath(MyBrush, GRP)
            g.DrawPath(MyPen, GRP)
            GRP.Dispose()
            MyBrush.Dispose()
            MyPen.Dispose()

        End Sub
        ''' <summary>
        ''' Writes a DrawFenceObjectList element with one DrawFenceObject per polygon, each
        ''' identified by its position. A Nothing list gives an empty element.
        ''' </summary>
        Public Shared Sub writeListToXml(ByRef w As XmlWriter, ByRef ID As String, ByRef L As List(Of DrawFenceObject))
            w.WriteStartElement("DrawFenceObjectList")

            If L Is Nothing = False Then
                Dim ind As Integer = -1
                For Each p As DrawFenceObject In L
                    ind += 1
                    p.WriteToXML(w, ind)
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces l with a new list built from the DrawFenceObject children; other element names
        ''' are ignored.
        ''' </summary>
        Public Shared Sub ReadFromXmlList(ByRef XL As XmlNodeList, ByRef l As List(Of DrawFenceObject))
            l = New List(Of DrawFenceObject)
            For Each xi As XmlNode In XL
                Select Case xi.LocalName()
                    Case "DrawFenceObject"

                        Dim pi As New DrawFenceObject
                        pi.ReadFromXML(xi.ChildNodes)


                        l.Add(pi)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes the soil fields, then NumberOfPoints, then each point as a Points.x and Points.y
        ''' pair in order, so Points must not be Nothing. Brush and pen are not saved; draw looks
        ''' the colour up again by SoilDBId.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("DrawFenceObject")
            w.WriteAttributeString("Id", ID)
            w.WriteElementString("ItemName", Me.ItemName)
            w.WriteElementString("SoilDBId", Me.SoilDBId)
            w.WriteElementString("SoilIndex", Me.SoilIndex)
            w.WriteElementString("Ko", Me.Ko)
            w.WriteElementString("OCR", Me.OCR)

            ' Side effect: the object's pen is replaced by the shared black pen.
            Me.Pen = Pens.Black

            w.WriteElementString("NumberOfPoints", Me.Points.Length)
            For i As Integer = 0 To Me.Points.Length - 1
                w.WriteElementString("Points.x", Me.Points(i).X)
                w.WriteElementString("Points.y", Me.Points(i).Y)
            Next

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Collects x and y values in document order and pairs them by position after the loop.
        ''' Points is sized by NumberOfPoints wherever that element appears, so it must hold at
        ''' least as many entries as there are x values, with as many y values as x values. With 0
        ''' points Points stays as it was, and Brush and Pen are not restored.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNodeList)
            Dim LX As New List(Of Double)
            Dim LY As New List(Of Double)
            Dim np As Integer = 0
            For Each xi As XmlNode In XL
                Dim ItemName As String = xi.LocalName
                Select Case ItemName

                    Case "SoilDBId"
                        Me.SoilDBId = xi.InnerText
                    Case "ItemName"
                        Me.ItemName = xi.InnerText
                    Case "SoilIndex"
                        Me.SoilIndex = xi.InnerText
                    Case "Ko"
                        Me.Ko = xi.InnerText
                    Case "OCR"
                        Me.OCR = xi.InnerText

                    Case "NumberOfPoints"
                        np = xi.InnerText
                        If np > 0 Then ReDim Me.Points(np - 1)
                    Case "Points.x"
                        Dim x As Double = xi.InnerText
                        LX.Add(x)


                    Case "Points.y"
                        Dim y As Double = xi.InnerText
                        LY.Add(y)

                End Select

            Next
            For i As Integer = 0 To LX.Count - 1
                Me.Points(i).X = LX(i)
                Me.Points(i).Y = LY(i)
            Next


        End Sub
    End Class
    ''' <summary>
    ''' A soil block of one boring column in the fence diagram, with four corners in chainage and
    ''' elevation. Blocks have zero width, so left and right corners share x.
    ''' </summary>
    Public Class FenceDiagramObject

        Public PointTopLeft As PointF
        Public PoinTopRight As PointF
        Public PointBottomLeft As PointF
        Public PoinBottomRight As PointF
        Public ItemName As String = ""
        ''' <summary>
        ''' Position of the column in the chainage-sorted boring order; links only join column n to
        ''' column n + 1.
        ''' </summary>
        Public columnNumber As Integer
        Public MyBrush As New SolidBrush(Color.Red)
        Public MyPen As New Pen(Color.Red)
        ''' <summary>
        ''' Chainage of the column, held as Integer and therefore rounded; a link needs the left
        ''' value strictly below the right.
        ''' </summary>
        Public columnxposition As Integer
        ''' <summary>
        ''' Layer position within its boring, counted from 0 for the top layer. It serves as the tag
        ''' in links and in the crossing test.
        ''' </summary>
        Public itemtag As Integer
        ''' <summary>
        ''' Number of links in which this block is the left end, or the right end, counted while
        ''' links are found.
        ''' </summary>
        Public connectionCounterleft As Integer
        Public connectionCounterright As Integer
        ''' <summary>
        ''' Midpoint elevation rounded to Integer. It sets link offsets and decides which block of a
        ''' join is the upper one.
        ''' </summary>
        Public itemyposition As Integer
        ''' <summary>
        ''' Set once a shape fills this block's right (or left) edge; later steps test these flags
        ''' before filling that side again.
        ''' </summary>
        Public isconectedtotheright As Boolean = False
        Public isconectedtotheleft As Boolean = False
        Public SoilDBId As Integer
        Public SoilIndex As Integer
        Public BoringDBID As Integer
        Public LayerIndex As Integer
        Public Ko As Double
        Public OCR As Double
        ''' <summary>
        ''' Block height, the absolute difference between top and bottom.
        ''' </summary>
        Public size As Double


        Sub New()

            connectionCounterleft = 0
            connectionCounterright = 0
        End Sub


    End Class
    ''' <summary>
    ''' A vertical slice of one fence polygon at chainage X, between elevations Bottom and Top,
    ''' carrying the soil index and properties that GenerateBoringAtX turns into a layer.
    ''' </summary>
    Public Class Materials


        Public X As Double = 0
        Public Top As Double = 0
        Public Bottom As Double = 0
        Public MaterialName As String = ""
        Public OCR As Double
        Public Ko As Double
        Public SoilIndex As Integer
        Sub New()
            X = 0
            Top = 0
            Bottom = 0
        End Sub

    End Class

    ''' <summary>
    ''' Builds the seven-point outline that joins two blocks of one column to one block of the next.
    ''' Corners are the first block's right edge top and bottom, the join point, the second block's
    ''' right edge top and bottom, then the target's left edge bottom and top. The join point is
    ''' where the line from the first block's bottom to the target's bottom meets the line from the
    ''' second block's top to the target's top. Example: lines from (0,5) to (100,0) and from (0,3)
    ''' to (100,10) meet at x = -2 / -0.12 ≈ 16.7, y ≈ 4.2. Coordinates pass through Integer and are
    ''' rounded, and parallel lines give a point that is not finite.
    ''' </summary>
    Function FindConnectingRightPoint(ByRef listoffencediagrams1 As MOD_CrossSectionPlan.FenceDiagramObject, ByRef listoffencediagrams2 As MOD_CrossSectionPlan.FenceDiagramObject, ByRef listoffencediagramsc As MOD_CrossSectionPlan.FenceDiagramObject) As PointF()
        Dim Rpoint(6) As PointF

        Rpoint(0) = listoffencediagrams1.PoinTopRight
        Rpoint(1) = listoffencediagrams1.PoinBottomRight

        Dim xfencebottomstart As Integer = listoffencediagrams1.PoinBottomRight.X
        Dim xfencebottomEnd As Integer = listoffencediagrams2.PoinTopRight.X
        Dim xfencetopStart As Integer = listoffencediagramsc.PointBottomLeft.X
        Dim xfencetopEnd As Integer = listoffencediagramsc.PointTopLeft.X

        Dim yfencebottomstart As Integer = listoffencediagrams1.PoinBottomRight.Y
        Dim yfencebottomEnd As Integer = listoffencediagrams2.PoinTopRight.Y
        Dim yfencetopStart As Integer = listoffencediagramsc.PointBottomLeft.Y
        Dim yfencetopEnd As Integer = listoffencediagramsc.PointTopLeft.Y

        Dim mytoprange As Double = (yfencebottomstart - yfencetopStart) / (xfencebottomstart - xfencetopStart)
        Dim myc1 As Double = yfencebottomstart - mytoprange * xfencebottomstart

        Dim mybottomrange As Double = (yfencetopEnd - yfencebottomEnd) / (xfencetopEnd - xfencebottomEnd)
        Dim myc2 As Double = yfencebottomEnd - mybottomrange * xfencebottomEnd
        Dim intermediatex As Double = (myc2 - myc1) / (mytoprange - mybottomrange)
        Dim intermediatey As Double = mytoprange * intermediatex + myc1


        Dim pointfv As New PointF()
        pointfv.X = intermediatex
        pointfv.Y = intermediatey
        Rpoint(2) = pointfv
        Rpoint(3) = listoffencediagrams2.PoinTopRight
        Rpoint(4) = listoffencediagrams2.PoinBottomRight
        Rpoint(5) = listoffencediagramsc.PointBottomLeft
        Rpoint(6) = listoffencediagramsc.PointTopLeft

        Return Rpoint

    End Function

    ''' <summary>
    ''' Elevation at chainage intermidiatex on the line through the two points, returned as Object.
    ''' Example: (0,0) and (10,5) at 4 give 2. Points with equal x divide by zero.
    ''' </summary>
    Function Findpointfromline(ByRef pointf1 As PointF, ByRef pointf2 As PointF, ByRef intermidiatex As Double)
        Dim rate As Object = (pointf1.Y - pointf2.Y) / (pointf1.X - pointf2.X)
        Dim y As Object
        y = rate * (intermidiatex - pointf1.X) + pointf1.Y
        Return y
    End Function
    ''' <summary>
    ''' Mirror of FindConnectingRightPoint, for one left block splitting into two right blocks.
    ''' Corners are the first block's left edge bottom and top, the join point, the second block's
    ''' left edge bottom and top, then the source block's right edge top and bottom. The join point
    ''' is where the line from the second block's bottom to the source's bottom meets the line from
    ''' the first block's top to the source's top. Coordinates are rounded through Integer.
    ''' </summary>
    Function FindConnectingleftPoint(ByRef listoffencediagrams1 As MOD_CrossSectionPlan.FenceDiagramObject, ByRef listoffencediagrams2 As MOD_CrossSectionPlan.FenceDiagramObject, ByRef listoffencediagramsc As MOD_CrossSectionPlan.FenceDiagramObject) As PointF()
        Dim Rpoint(6) As PointF

        Rpoint(0) = listoffencediagrams1.PointBottomLeft
        Rpoint(1) = listoffencediagrams1.PointTopLeft

        Dim xfencebottomstart As Integer = listoffencediagrams2.PointBottomLeft.X
        Dim xfencebottomEnd As Integer = listoffencediagrams1.PointTopLeft.X
        Dim xfencetopStart As Integer = listoffencediagramsc.PoinBottomRight.X
        Dim xfencetopEnd As Integer = listoffencediagramsc.PoinTopRight.X

        Dim yfencebottomstart As Integer = listoffencediagrams2.PointBottomLeft.Y
        Dim yfencebottomEnd As Integer = listoffencediagrams1.PointTopLeft.Y
        Dim yfencetopStart As Integer = listoffencediagramsc.PoinBottomRight.Y
        Dim yfencetopEnd As Integer = listoffencediagramsc.PoinTopRight.Y

        Dim mytoprange As Double = (yfencebottomstart - yfencetopStart) / (xfencebottomstart - xfencetopStart)
        Dim myc1 As Double = yfencebottomstart - mytoprange * xfencebottomstart

        Dim mybottomrange As Double = (yfencebottomEnd - yfencetopEnd) / (xfencebottomEnd - xfencetopEnd)
        Dim myc2 As Double = yfencebottomEnd - mybottomrange * xfencebottomEnd
        Dim intermediatex As Double = (myc2 - myc1) / (mytoprange - mybottomrange)
        Dim intermediatey As Double = mytoprange * intermediatex + myc1


        Dim pointfv As New PointF()
        pointfv.X = intermediatex
        pointfv.Y = intermediatey
        Rpoint(2) = pointfv
        Rpoint(3) = listoffencediagrams2.PointBottomLeft
        Rpoint(4) = listoffencediagrams2.PointTopLeft
        Rpoint(5) = listoffencediagramsc.PoinTopRight
        Rpoint(6) = listoffencediagramsc.PoinBottomRight

        Return Rpoint

    End Function
End Module
End Namespace
