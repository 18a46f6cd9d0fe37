' Holds one tunnel or utility alignment as an ordered list of nodes, together with its type codes,
' diameters, stations, vertical profiles and construction sections, plus a module-wide list of
' station templates. Constructors start an alignment empty, with a tag, or with a first node, and
' the point methods append, insert before the last node, remove the last node, hit-test and move
' nodes. Draw renders the plan view (X against Y) and Draw2D the elevation view (X against Z).
' Each view marks every node with a small circle, draws the generated path, stores a widened copy
' of that path in its detection object and then draws the stations. Clone, CloneList and the tag
' lookups let callers copy alignments and find them by TAG, and modifyUnits converts node
' coordinates and the hydraulic settings in place.
Imports DeepExLinkCsharp
Imports DEEPEX2014.MOD_VerticalProfile

Namespace DEEPEX2014
Partial Public Module MOD_SubwayAlignment

    ''' <summary>
    ''' Shared by all code in the module; it is declared without New, so it stays Nothing until
    ''' something assigns it.
    ''' </summary>
    Public StationTemplates As List(Of StationTemplate)

    Partial Public Class SubwayAlignment
        Public Name As String = ""
        Public TAG As String = ""
        Public Points As New List(Of AlignmentNode)
        ''' <summary>
        ''' Holds TYPE_TUNNEL or TYPE_UTILITY; an Integer field defaults to 0, so a new alignment
        ''' counts as a tunnel.
        ''' </summary>
        Public TYPE As Integer
        Public Const TYPE_TUNNEL As Integer = 0
        Public Const TYPE_UTILITY As Integer = 1
        Public IsExisting As Boolean
        ''' <summary>
        ''' Holds one of the UTILITY_* codes below; GetUtilitySubtypeDescribe turns it into a
        ''' display label.
        ''' </summary>
        Public UTILITY_SUBTYPE As Integer = 0
        Public Const UTILITY_NOT_DEFINED As Integer = 0

        Public Const UTILITY_GAS As Integer = 1
        Public Const UTILITY_WATER As Integer = 2
        Public Const UTILITY_SEWER As Integer = 3
        Public Const UTILITY_ELECTRICAL As Integer = 4
        Public Const UTILITY_COMMUNICATION As Integer = 5
        Public Const UTILITY_OTHER As Integer = 6


        Public Multiplier As Integer = 10
        Public Stations As New List(Of StationTemplate)
        ''' <summary>
        ''' Draw and Draw2D set this back to 0 for every node they draw.
        ''' </summary>
        Public ArcNumber As Integer = 0
        Public Const alignment_Line As Integer = 0
        Public Const alignment_Arc_3points As Integer = 1
        ''' <summary>
        ''' Draw replaces this path on every call, and Draw2D does the same for MyDetect2d, so each
        ''' holds only the last path drawn in its view.
        ''' </summary>
        Public MyDetect As New MOD_NewDrawingFunctions.DetectionPath
        Public MyDetect2d As New MOD_NewDrawingFunctions.DetectionPath
        Public MyColor As Color = Color.Blue
        Public IsLocked As Boolean = False
        Public UseVerticalProfiles As Boolean
        Public VerticalProfiles As New List(Of VerticalAlignmentCollection)
        Public ConstructionSections As New List(Of MOD_SubwayAlignment.SubwayConstructionSection)
        Public GeoSectionTag As String


        ''' <summary>
        ''' Takes one of the ExamineDisplacements_* codes.
        ''' </summary>
        Public ExamineDisplacements As Integer = 0
        Public Const ExamineDisplacements_NO As Integer = 0
        Public Const ExamineDisplacements_3D_Surface As Integer = 1
        Public Const ExamineDisplacements_2D_DS_Intersections As Integer = 2

        Public DiameterDXdrilling As Double = -1.0#
        Public DiameterBorePipe As Double = -1.0#
        Public DiameterDX As Double = -1.0#
        Public MAT_TYPE As Integer

        Public PercentCondition As Double = 75
        Public UtilitySectionTag As String = ""

        Public DamageProfileTag As String
        Public SegmentTypLength As Double = 0
        Public OperationalProfileTag As String
        Public TunnelConstructionType As Integer
        Public TunnelPurpose As Integer

        Public YearsInService As Integer = 0


        Public intiyolo As Integer = 0

        Public selectedstations As New List(Of StationTemplate)

        Public selectedstationsWithPoint As New List(Of StationTemplate)
        Public selectedstationsArc As New List(Of StationTemplate)

        ''' <summary>
        ''' SelectPoint writes the X and Y of the node it hits here and leaves Z alone; a miss
        ''' leaves the previous values in place.
        ''' </summary>
        Public selectchangepoint As New Node3D

        ''' <summary>
        ''' modifyUnits converts these centres together with Points, but Clone does not copy them,
        ''' so a clone starts with an empty list.
        ''' </summary>
        Public rotatingcenters As New List(Of AlignmentNode)

        Public movingstationlists As New List(Of Integer)
        Public movingstationlistspoint As New List(Of Integer)
        Public movingstationlistsArc As New List(Of Integer)
        Public listoferrors As New List(Of Double)
        Public pointinside As Boolean = False
        Public arcdistance As New List(Of Double)
        Public debuging As Integer = 1
        Public anglearc As New List(Of Double)
        Public HYDsettings As New MOD_MicroTunnelHYDcalculator.HydFractureAnalysisSettings
        Public StageManager As New MOD_StageItemActive.ItemActiveStateManager


        Public Sub New()

        End Sub
        Sub New(ByVal MyTag As String)
            TAG = MyTag

        End Sub
        ''' <summary>
        ''' The new node's alignment type comes from AlignmentNode's single-argument constructor.
        ''' </summary>
        Sub New(ByVal starting_point As Node3D)
            Points.Add(New AlignmentNode(starting_point))

        End Sub

        ''' <summary>
        ''' U1 and U2 are only passed on to HYDsettings; the node lists are converted with U and
        ''' DoRound alone.
        ''' </summary>
        Public Sub modifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean, ByRef U1 As Integer, ByRef U2 As Integer)
            AlignmentNode.ModifyUnitList(Points, U, DoRound)
            AlignmentNode.ModifyUnitList(rotatingcenters, U, DoRound)
            ' Guarded because the field can be set to Nothing from outside.
            If Not HYDsettings Is Nothing Then
                HYDsettings.ModifyUnits(U, DoRound, U1, U2)
            End If
        End Sub

        ''' <summary>
        ''' All six distance arguments are scaled before the call, so the defaults read as metres.
        ''' For US_FEET the 100 default becomes 328.084. Any unit system other than US_FEET keeps
        ''' the factor at 1.
        ''' </summary>
        Public Sub genereateOtherAligmentsFromOptimisationNearMe(ByRef p3 As MOD_3D_Project.Project3D_Deep,
                                                                 Optional ByVal AligmentMinDistance As Double = 0,
                                                                 Optional ByVal AligmentMaxdistance As Double = 100,
                                                                 Optional ByVal minimumdistances As Double = 200,
                                                                 Optional ByVal SmoothingRadius As Double = 200,
                                                                 Optional ByVal minimumTriangleDistanse As Double = 500,
                                                                 Optional ByVal maximumtriagledistance As Double = 1500
                                                                 )
            Dim mytr As Double = 1
            Select Case p3.GeneralInfo.UnitSystem
                Case MOD_3D_Project.UnitSystem.US_FEET
                    mytr = 3.28084
                Case MOD_3D_Project.UnitSystem.SI
                    mytr = 1

            End Select
            SubwayOptionNodes.CreateSubwayAlignmentsNearAligment2(Me, p3, AligmentMinDistance * mytr, AligmentMaxdistance * mytr, minimumdistances * mytr, SmoothingRadius * mytr, minimumTriangleDistanse * mytr, maximumtriagledistance * mytr, False, -1.0#, 0, 30.0#)
        End Sub
        ''' <summary>
        ''' Linear search that returns the first alignment whose TAG matches, so if tags repeat,
        ''' later ones are never found. It returns Nothing for a Nothing list, an empty list or no
        ''' match.
        ''' </summary>
        Shared Function ReturnFromTag(ByRef L As List(Of SubwayAlignment), ByRef TAG_TO_MATCH As String) As SubwayAlignment
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each sa As SubwayAlignment In L
                If sa.TAG = TAG_TO_MATCH Then Return sa
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Counts its own index alongside the For Each. Like ReturnFromTag, it gives the first
        ''' match, and -1 for a Nothing or empty list or no match.
        ''' </summary>
        Shared Function ReturnIndexFromTag(ByRef L As List(Of SubwayAlignment), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim idx As Integer = -1
            For Each sa As SubwayAlignment In L
                idx += 1
                If sa.TAG = TAG_TO_MATCH Then Return idx
            Next
            Return -1
        End Function
        ''' <summary>
        ''' A Nothing input gives Nothing and an empty input gives a new empty list. Each element is
        ''' copied through Clone with the same CopyNameAndTag choice.
        ''' </summary>
        Shared Function CloneList(ByRef L As List(Of SubwayAlignment), Optional ByVal CopyNameAndTag As Boolean = True) As List(Of SubwayAlignment)
            If L Is Nothing Then Return Nothing
            Dim S As New List(Of SubwayAlignment)
            For Each sa As SubwayAlignment In L
                S.Add(sa.Clone(CopyNameAndTag))
            Next
            Return S
        End Function
        ''' <summary>
        ''' Copies the stored design data through each member type's own CloneList or Clone. Editing
        ''' state is not copied, so selections, moving-station lists, detection paths, rotating
        ''' centres and error lists start fresh. With CopyNameAndTag False, Name and TAG stay empty,
        ''' so the copy cannot be confused with the source in a tag lookup.
        ''' </summary>
        Function Clone(Optional ByVal CopyNameAndTag As Boolean = True) As SubwayAlignment
            Dim S As New SubwayAlignment
            If CopyNameAndTag Then
                S.Name = Name
                S.TAG = TAG

            End If

            S.Points = AlignmentNode.CloneList(Points)
            S.Multiplier = Multiplier
            S.ArcNumber = ArcNumber
            S.MyColor = MyColor
            S.IsLocked = IsLocked
            S.UseVerticalProfiles = UseVerticalProfiles
            S.Stations = StationTemplate.CloneList(Stations)
            S.VerticalProfiles = VerticalAlignmentCollection.CloneList(VerticalProfiles)
            S.ConstructionSections = SubwayConstructionSection.CloneList(ConstructionSections)
            S.GeoSectionTag = GeoSectionTag

            S.TYPE = TYPE
            S.IsExisting = IsExisting
            S.ExamineDisplacements = ExamineDisplacements

            S.UTILITY_SUBTYPE = UTILITY_SUBTYPE

            S.DiameterDX = DiameterDX
            S.DiameterDXdrilling = DiameterDXdrilling
            S.DiameterBorePipe = DiameterBorePipe
            S.MAT_TYPE = MAT_TYPE
            S.PercentCondition = PercentCondition
            S.DamageProfileTag = DamageProfileTag
            S.SegmentTypLength = SegmentTypLength
            S.TunnelConstructionType = TunnelConstructionType
            S.TunnelPurpose = TunnelPurpose
            S.OperationalProfileTag = OperationalProfileTag
            S.YearsInService = YearsInService
            ' Both settings objects are copied through their own Clone methods, so the copy does
            ' not share these references with the source.
            S.StageManager = StageManager.Clone()
            S.HYDsettings = HYDsettings.Clone()
            S.UtilitySectionTag = UtilitySectionTag

            Return S

        End Function

        ''' <summary>
        ''' Codes outside 0 to 6 return an empty string rather than failing.
        ''' </summary>
        Shared Function GetUtilitySubtypeDescribe(ByRef MyTyp As Integer) As String
            Select Case MyTyp
                Case UTILITY_NOT_DEFINED
                    Return "Not defined"
                Case UTILITY_GAS
                    Return "Gas"
                Case UTILITY_WATER
                    Return "Water"
                Case UTILITY_SEWER
                    Return "Sewer"
                Case UTILITY_ELECTRICAL
                    Return "Electrical"
                Case UTILITY_COMMUNICATION
                    Return "Communications"
                Case UTILITY_OTHER
                    Return "Other"
                Case Else
                    Return ""
            End Select

        End Function
        Public Sub SetLastPoint(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Dim node As New Node3D
            node.X = x
            node.Y = y
            node.Z = z
            Points.Add(New AlignmentNode(node))
        End Sub
        Public Sub removeLastPoint()
            ' On an empty list RemoveAt(-1) throws ArgumentOutOfRangeException.
            Points.RemoveAt(Points.Count - 1)
        End Sub
        Public Sub AddPoint(ByVal Point1 As Node3D, ByVal Alignment1 As Integer)
            Points.Add(New AlignmentNode(Point1, Alignment1))
        End Sub

        ''' <summary>
        ''' Inserting at Count-1 keeps the current last node last. With 3 nodes the new one goes to
        ''' index 2. On an empty list the index is -1 and Insert throws.
        ''' </summary>
        Public Sub InsertPointBeforeLast(ByVal Point1 As Node3D, ByVal Alignment1 As Integer)
            Dim myindex As Integer = Points.Count - 1
            Points.Insert(myindex, New AlignmentNode(Point1, Alignment1))
        End Sub
        ''' <summary>
        ''' Interpolates Z linearly by horizontal straight-line distance from point1. For point1 at
        ''' (0,0,10) and point2 at (10,0,20), an inside point of (5,0) gives 20-10=10, times 5/10,
        ''' plus 10, which is 15. If point1 and point2 share X and Y, distotal is 0 and the Double
        ''' division gives NaN or Infinity.
        ''' </summary>
        Public Function GenerateZforzy(ByVal point1 As Node3D, ByVal point2 As Node3D, ByVal insidex As Double, ByVal insidey As Double)
            Dim zinside As Double = 0
            Dim ztotal As Double = point2.Z - point1.Z
            Dim distotal As Double = Math.Sqrt(Math.Pow(Math.Abs(point2.X - point1.X), 2) + Math.Pow(Math.Abs(point2.Y - point1.Y), 2))
            Dim disinside As Double = Math.Sqrt(Math.Pow(Math.Abs(insidex - point1.X), 2) + Math.Pow(Math.Abs(insidey - point1.Y), 2))
            zinside = ztotal * (disinside / distotal) + point1.Z
            Return zinside

        End Function


        Public Sub Draw(ByVal g As Graphics, ByVal MyG As MODgraphs.GraphSetting, ByVal MyPen As Pen, ByRef selectedpoint As Integer, ByRef Xo As Integer, ByRef Yo As Integer)
            ' Any runtime error jumps to L0 and silently ends the drawing, stations included.
            On Error GoTo L0
            Dim GRP As New Drawing2D.GraphicsPath
            MyDetect.GRP = New Drawing2D.GraphicsPath
            Dim ip As Integer
            Dim Xi As Integer
            Dim Yi As Integer
            For ip = 0 To Points.Count - 1
                'Temporary drawing
                If ip = selectedpoint Then
                    Using redPen As New Pen(Color.Red, 3)
                        redPen.DashStyle = Drawing2D.DashStyle.Solid
                        ' World to screen mapping: X scales from Xmin, and Y is flipped from Ymax
                        ' because screen Y grows downward. The -3 centres the 6-pixel circle. With
                        ' Xmin 0, ScaleX 2, X 10 and Xo 5, the circle's left edge is 20-3+5=22.
                        Xi = (Points(ip).Point.X - MyG.Xmin) * MyG.ScaleX - 3 + Xo
                        Yi = (MyG.Ymax - Points(ip).Point.Y) * MyG.ScaleY - 3 + Yo
                        g.DrawEllipse(redPen, Xi, Yi, 6, 6)
                        ArcNumber = 0
                    End Using
                Else
                    Xi = (Points(ip).Point.X - MyG.Xmin) * MyG.ScaleX - 3 + Xo
                    Yi = (MyG.Ymax - Points(ip).Point.Y) * MyG.ScaleY - 3 + Yo
                    g.DrawEllipse(MyPen, Xi, Yi, 6, 6)
                    ArcNumber = 0

                End If

            Next

            ' The node circles above are only markers; the line itself follows this generated
            ' point list, which can hold more points than Points.
            Dim pointlist = GenereratePathPointList()

            Dim p As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            Dim ppoints(pointlist.Count - 1) As System.Drawing.Point
            For ip = 0 To pointlist.Count - 1


                ppoints(ip).X = (pointlist(ip).X - MyG.Xmin) * MyG.ScaleX + Xo
                ppoints(ip).Y = (MyG.Ymax - pointlist(ip).Y) * MyG.ScaleY + Yo

            Next
            p.AddLines(ppoints)
            g.DrawPath(MyPen, p)
            ' Widening by the pen width plus 2 makes the stored detection region a band slightly
            ' wider than the drawn line. Only that band goes into MyDetect.GRP; the drawn path is
            ' disposed.
            Dim pen1 As New Pen(Color.Yellow, MyPen.Width + 2)
            p.Widen(pen1)
            MyDetect.GRP.AddPath(p, False)
            pen1.Dispose()
            p.Dispose()
            GRP.Dispose()

            For Each sc As StationTemplate In Stations
                sc.Draw(g, MyG, Color.BlueViolet)
            Next
L0:

        End Sub
        Public Sub Draw2D(ByVal g As Graphics, ByVal MyG As MODgraphs.GraphSetting, ByVal MyPen As Pen, ByRef selectedpoint As Integer, ByRef Xo As Integer, ByRef Yo As Integer)
            On Error GoTo L0
            Dim GRP As New Drawing2D.GraphicsPath
            MyDetect2d.GRP = New Drawing2D.GraphicsPath
            Dim ip As Integer
            Dim Xi As Integer
            Dim Yi As Integer
            ' This local value, not the Multiplier field, is what the elevation path generator
            ' receives.
            Dim MyMultiplier As Double = 10
            ' Reads the global Project3D rather than a parameter. Any unit system enum value above
            ' SI switches the value to 2.5.
            If Project3D.GeneralInfo.UnitSystem > MOD_3D_Project.UnitSystem.SI Then
                MyMultiplier = 2.5
            End If
            For ip = 0 To Points.Count - 1
                'Temporary drawing
                If ip = selectedpoint Then
                    Using redPen As New Pen(Color.Red, 3)
                        redPen.DashStyle = Drawing2D.DashStyle.Solid
                        Xi = (Points(ip).Point.X - MyG.Xmin) * MyG.ScaleX - 3 + Xo
                        ' Z replaces Y as the vertical screen coordinate, so this view plots
                        ' distance along X against elevation.
                        Yi = (MyG.Ymax - Points(ip).Point.Z) * MyG.ScaleY - 3 + Yo
                        g.DrawEllipse(redPen, Xi, Yi, 6, 6)
                        ArcNumber = 0
                    End Using
                Else
                    Xi = (Points(ip).Point.X - MyG.Xmin) * MyG.ScaleX - 3 + Xo
                    Yi = (MyG.Ymax - Points(ip).Point.Z) * MyG.ScaleY - 3 + Yo
                    g.DrawEllipse(MyPen, Xi, Yi, 6, 6)
                    ArcNumber = 0

                End If

            Next
            ' zd starts at 0 and is passed to the elevation path generator along with the
            ' multiplier.
            Dim zd As Double = 0

            Dim pointlist = GenerateFullPathPointListWithElevations(zd, MyMultiplier, False)
            Dim p As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            Dim ppoints(pointlist.Count - 1) As System.Drawing.Point
            For ip = 0 To pointlist.Count - 1


                ppoints(ip).X = (pointlist(ip).X - MyG.Xmin) * MyG.ScaleX + Xo
                ' Flipped from Ymax as in the plan view, so higher Z is drawn higher on screen.
                ppoints(ip).Y = (MyG.Ymax - pointlist(ip).Z) * MyG.ScaleY + Yo

            Next
            p.AddLines(ppoints)
            g.DrawPath(MyPen, p)
            Dim pen1 As New Pen(Color.Yellow, MyPen.Width + 2)
            p.Widen(pen1)
            MyDetect2d.GRP.AddPath(p, False)
            pen1.Dispose()
            p.Dispose()
            GRP.Dispose()

            For Each sc As StationTemplate In Stations
                sc.Draw(g, MyG, Color.BlueViolet)
            Next
L0:

        End Sub
        ''' <summary>
        ''' The hit test is a square box: X and Y must each be within ErrorValue, and the
        ''' lowest-index node wins. With ErrorValue 2, a click at (10,10) hits a node at (11.5,9),
        ''' because both differences are at most 2. Returns -1 when nothing is hit.
        ''' </summary>
        Public Function SelectPoint(ByRef Coordsx As Double, ByRef coordsy As Double, ByRef ErrorValue As Integer)
            For i = 0 To Points.Count - 1
                If Math.Abs(Coordsx - Points(i).Point.X) <= ErrorValue And
                    Math.Abs(coordsy - Points(i).Point.Y) <= ErrorValue Then
                    selectchangepoint.X = Points(i).Point.X
                    selectchangepoint.Y = Points(i).Point.Y
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Only X and Y change and Z is kept. SelectedPoint must be a valid index, such as a
        ''' non-negative result of SelectPoint, because -1 or an index past the end throws.
        ''' </summary>
        Public Sub movepoint(ByRef SelectedPoint As Integer,
                             ByRef Coordsx As Double,
                             ByRef coordsy As Double)
            Points(SelectedPoint).Point.X = Coordsx
            Points(SelectedPoint).Point.Y = coordsy


        End Sub
    End Class ' subway alignment partial
End Module ' subway alignment partial
End Namespace
