' Builds inclinometer graphs in two places: small profile graphs placed on a project plan, and
' full graphs filled into a CorrelationValuePicker. For the plan, InclinoGraphContainerList keeps
' one InclinoGraphContainer per InclinoIndex. AddUpdateGraph creates or rebuilds a graph through
' GenerateGraph. DrawContainersOnProjectPlan renders each visible graph as a bitmap, first
' rebuilding all of them through UpdateGraphsOnDate when the plan date differs from MyDateBase,
' and records the drawn rectangle that DetectedItems later tests points against. Each Shared
' builder in InclinoGraphGenerator clears the picker, adds one curve per included reading in the
' vertical, depth or horizontal layout, sets titles and the Y direction, and often adds warning
' levels through the Utils helpers. Axis units and the site marker size are read from the global
' MySite, and the time builders turn dates into OA numbers with PassDateToDouble so a ZedGraph
' date axis can plot them.
Imports Microsoft.VisualBasic.Logging
Imports correlationControl
Imports System.Drawing.Graphics
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ZedGraph

Namespace DEEPEX2014
''' <summary>
''' The classes are nested in this module. None of them has Shared fields, so the state that lasts
''' between calls sits in InclinoGraphContainerList instances, in the plan GraphContainer objects,
''' and in globals such as MySite and sym.
''' </summary>
Module MOD_InclinoGraphController


    ''' <summary>
    ''' Plan graphs, at most one per InclinoIndex. MyDateBase is set by the first AddUpdateGraph and
    ''' by UpdateGraphsOnDate. DrawContainersOnProjectPlan compares it with the plan date to decide
    ''' whether the graphs must be rebuilt.
    ''' </summary>
    Public Class InclinoGraphContainerList
        ''' <summary>
        ''' Insertion order is kept and it matters. DetectedItems reports positions in this list and
        ''' the lookups return the first match, so an index a caller holds is no longer valid after
        ''' an item is removed or the list is reordered.
        ''' </summary>
        Public Items As New List(Of InclinoGraphContainer)
        ''' <summary>
        ''' Only the first addition and the whole-list rebuild write this. Rebuilding one graph
        ''' through AddUpdateGraph at another date leaves it unchanged, so the list can hold graphs
        ''' built for different dates while this field records only one of them.
        ''' </summary>
        Public MyDateBase As DateTime
        ''' <summary>
        ''' Linear search. Returns -1 when the list is empty or no graph has that InclinoIndex.
        ''' </summary>
        Public Function FindItemIndex(ByRef IndxToMatch As Integer) As Integer
            ' The empty check is only a shortcut, since the loop below already yields -1 when
            ' there are no items.
            If Items.Count = 0 Then Return -1
            For i As Integer = 0 To Items.Count - 1
                ' IndxToMatch is only read here, and nothing is written back through ByRef.
                If Items(i).InclinoIndex = IndxToMatch Then Return i
            Next
            ' Reached only for a non-empty list that has no matching InclinoIndex.
            Return -1
        End Function
        ''' <summary>
        ''' The same search as FindItemIndex, but it returns the container itself, or Nothing.
        ''' </summary>
        Public Function FindItem(ByRef IndxToMatch As Integer) As InclinoGraphContainer
            If Items.Count = 0 Then Return Nothing
            For i As Integer = 0 To Items.Count - 1
                ' The stored container itself is returned, not a copy, so changes made through it,
                ' such as hiding its graph, act on the list directly.
                If Items(i).InclinoIndex = IndxToMatch Then Return Items(i)
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Adds a graph for an inclinometer that is not yet in the list, or rebuilds the existing
        ''' one. Both paths move the graph to Xcur, Ycur. Each InclinoIndex therefore appears at
        ''' most once, which FindItemIndex and FindItem rely on when they return the first match.
        ''' </summary>
        Public Sub AddUpdateGraph(ByRef MyDate As DateTime, ByRef Xcur As Double, ByRef Ycur As Double,
            ByRef MyS As Saite, ByRef MyI As ProjectInformation, ByRef InclIndx As Integer, ByRef MyIN As Inclino)
            ' The lookup decides between the create path and the rebuild path. Because it only
            ' reads its argument, InclIndx is unchanged afterwards.
            Dim indx As Integer = FindItemIndex(InclIndx)
            Dim IGN As InclinoGraphContainer

            If indx < 0 Then
                ' MyDateBase is taken from the first graph only. Later additions built for other
                ' dates do not change it.
                If Items.Count = 0 Then MyDateBase = MyDate
                ' The constructor stores InclIndx and the default sizes. The position is set by
                ' GenerateGraph just below.
                IGN = New InclinoGraphContainer(InclIndx)
                ' MyIN has to be set before GenerateGraph runs, because that method reads this
                ' Inclino's readings, orientation flags and warning levels.
                IGN.MyIN = MyIN
                ' UpdatePosition is True, so Xcur and Ycur become the plan position. MyS supplies
                ' the preferences for the date labels and, inside GenerateGraph, the site warning
                ' levels.
                IGN.GenerateGraph(MyDate, Xcur, Ycur, MyS.myPrefs, MyI, MyS, True)
                ' New graphs start visible. An existing graph keeps whatever visibility it had.
                IGN.MyGraph.IsVisible = True
                ' The container is stored only after its first build returns. There is no error
                ' handler here, so if GenerateGraph raises, the new container never reaches the
                ' list.
                Items.Add(IGN)
            Else
                ' On this path the container keeps the Inclino it was created with. The MyIN
                ' argument is not assigned, so the rebuild reads the stored MyIN.
                IGN = Items(indx)
                ' Xcur and Ycur are applied again, so calling this for an existing graph also
                ' moves it on the plan.
                IGN.GenerateGraph(MyDate, Xcur, Ycur, MyS.myPrefs, MyI, MyS, True)
            End If
        End Sub
        ''' <summary>
        ''' Rebuilds every graph for MyDate without moving it: UpdatePosition is False, so the zero
        ''' coordinates are ignored. MyDate is recorded afterwards so that
        ''' DrawContainersOnProjectPlan can skip the rebuild next time.
        ''' </summary>
        Public Sub UpdateGraphsOnDate(ByRef MyDate As DateTime, ByRef MyS As Saite, ByRef MyI As ProjectInformation)
            ' Each container is rebuilt from its own MyIN. There is no handler, so an error in one
            ' container leaves the loop before MyDateBase is updated, and the next draw with
            ' OptUpdateDates tries the rebuild again.
            For Each cc As InclinoGraphContainer In Items
                cc.GenerateGraph(MyDate, 0, 0, MyS.myPrefs, MyI, MyS, False)
            Next
            MyDateBase = MyDate
        End Sub
        ''' <summary>
        ''' Returns positions in Items, not InclinoIndex values, for every visible graph whose last
        ''' drawn rectangle contains the point. Overlapping graphs are all returned, in list order.
        ''' Hidden graphs are never reported, even when their old path would match.
        ''' </summary>
        Public Function DetectedItems(ByRef x As Integer, ByRef y As Integer) As List(Of Integer)
            ' A fresh list is made on every call, so the caller can keep or change the result
            ' without affecting later calls.
            Dim p As New List(Of Integer)
            If Items.Count = 0 Then Return p
            For i As Integer = 0 To Items.Count - 1
                If Items(i).MyGraph.IsVisible Then
                    ' MyDetectPath is filled by DrawContainersOnProjectPlan, so hits reflect the
                    ' most recent draw.
                    If Items(i).MyGraph.MyDetectPath.IsDetected(x, y) Then p.Add(i)
                End If
            Next
            Return p
        End Function
    End Class
    ''' <summary>
    ''' One small per-inclinometer graph placed on the project plan. InclinoIndex is the key used by
    ''' InclinoGraphContainerList.
    ''' </summary>
    Public Class InclinoGraphContainer
        ''' <summary>
        ''' Created with the container and never replaced. Plan settings such as IsVisible, the
        ''' position and the detect path therefore last across rebuilds, while GenerateGraph only
        ''' clears and refills the curves.
        ''' </summary>
        Public MyGraph As New GraphContainer
        ''' <summary>
        ''' The source of readings, orientation and custom warning levels. AddUpdateGraph sets it
        ''' right after construction, and every rebuild reads it.
        ''' </summary>
        Public MyIN As Inclino
        ''' <summary>
        ''' The key that the list lookups compare against. It is set once in the constructor.
        ''' </summary>
        Public InclinoIndex As Integer
        ''' <summary>
        ''' Sets the default size of a plan graph. Its position is assigned later by GenerateGraph.
        ''' </summary>
        Public Sub New(ByRef InclIndx As Integer)
            MyGraph.DimensionType = 1
            ' A width of 300 pixels and a height of 500 pixels give a graph that is taller than it
            ' is wide.
            MyGraph.WidthPixels = 300
            MyGraph.HeightPixels = 500
            MyGraph.HeightPercent = 30
            MyGraph.WidthPercent = 15
            InclinoIndex = InclIndx
        End Sub
        ''' <summary>
        ''' Rebuilds the plan graph from the reading index returned for MyDate. Curves are cleared
        ''' first, so repeated calls replace the curves rather than stack them. x and y are read
        ''' later by DrawContainersOnProjectPlan according to PositionType.
        ''' </summary>
        Public Sub GenerateGraph(ByRef MyDate As DateTime, ByRef Xcur As Double, ByRef Ycur As Double, ByRef MyPrefs As Prefs, ByRef MyI As ProjectInformation, ByRef S As Saite, Optional ByRef UpdatePosition As Boolean = True)


            ' Only the curves are cleared. Axis titles remain until a branch below writes them, so
            ' a build with no valid reading keeps the titles from the previous build.
            MyGraph.Curves.Clear()
            ' With UpdatePosition False, as UpdateGraphsOnDate passes it, the graph stays where
            ' AddUpdateGraph last placed it.
            If UpdatePosition Then
                MyGraph.x = Xcur
                MyGraph.y = Ycur
            End If
            ' A negative index means no usable reading. The graph then keeps no data curves but
            ' still receives warning levels below.
            Dim indx = MyIN.ReturnLastValidReadingIndex(MyDate)
            MyGraph.xAxisIsDate = False
            If indx >= 0 Then
                Dim MyR As Reading
                Dim str As String
                ' Only this one reading is plotted on the plan graph. The picker builders, by
                ' contrast, draw every included reading.
                MyR = MyIN.Readings(CInt(indx))
                Dim MyLst As New List(Of Integer)
                ' The list order fixes the curve order: rotated A, then cumulative A, then
                ' cumulative B.
                MyLst.Add(1) 'Rotated Ak values
                MyLst.Add(100) ' Cumulated A
                MyLst.Add(101) ' Cumulated B
                ' Vertical inclinometers plot the value along X against elevation on Y. Horizontal
                ' ones plot position Z along X and the value on Y.
                If MyIN.IsHorizontalInclinometer = False Then
                    ' For Each walks the list in the order it was filled, and Select Case maps
                    ' each code to one series, so the curves are added as rotated A, cumulative A,
                    ' then cumulative B.
                    For Each Frm As Integer In MyLst
                        Select Case Frm
                            Case 1 'El vs Rot A
                                ' Each label joins the inclinometer name, a series tag and the
                                ' reading date formatted by MyPrefs. The rotated series, for
                                ' example, reads as the name, then ".rot", a space and the date.
                                str = MyPrefs.ReturnFormattedDateString(MyR.MyDate, True)
                                str = MyIN.Name & ".rot" & " " & str
                                ' GraphCurve takes the X values first and the Y values second, so
                                ' RotA runs along X against EL up Y. All three curves share the
                                ' reading's colour and line width.
                                Dim MyC As New correlationControl.GraphCurve(str, MyR.MyColor, MyR.RotA, MyR.EL)
                                MyC.Width = MyR.MyLineWidth
                                ' The diamond, triangle and circle markers are what tell apart the
                                ' three curves, which share the same colour.
                                MyC.Symbol = SymbolType.Diamond
                                MyC.ShowMarker = True
                                MyGraph.Curves.Add(MyC)
                            Case 100 'El vs Cumulated A
                                str = MyPrefs.ReturnFormattedDateString(MyR.MyDate, True)
                                str = MyIN.Name & ".cumA" & " " & str
                                Dim MyC As New correlationControl.GraphCurve(str, MyR.MyColor, MyR.CumA, MyR.EL)
                                MyC.Width = MyR.MyLineWidth
                                MyC.Symbol = SymbolType.Triangle
                                MyC.ShowMarker = True
                                MyGraph.Curves.Add(MyC)
                            Case 101 'El vs Cumulated B
                                str = MyPrefs.ReturnFormattedDateString(MyR.MyDate, True)
                                str = MyIN.Name & ".cumB" & " " & str
                                Dim MyC As New correlationControl.GraphCurve(str, MyR.MyColor, MyR.CumB, MyR.EL)
                                MyC.Width = MyR.MyLineWidth
                                MyC.Symbol = SymbolType.Circle
                                MyC.ShowMarker = True
                                MyGraph.Curves.Add(MyC)
                        End Select
                    Next
                    ' This branch writes only yTitle and Title, so xTitle keeps what an earlier
                    ' build left. The displacement unit is read from the global MySite, not from
                    ' the S argument.
                    MyGraph.yTitle = "El (" & MyI.UnitL & ")"
                    MyGraph.Title = GREEK_DELTA & ".Rotated A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                Else
                    For Each Frm As Integer In MyLst
                        Select Case Frm
                            Case 1 'Position vs Rot A
                                str = MyPrefs.ReturnFormattedDateString(MyR.MyDate, True)
                                str = MyIN.Name & ".rot" & " " & str
                                ' Horizontal profiles put position Z on X and the value on Y,
                                ' which is the reverse of the vertical case above.
                                Dim MyC As New correlationControl.GraphCurve(str, MyR.MyColor, MyR.Z, MyR.RotA)
                                MyC.Width = MyR.MyLineWidth
                                MyC.Symbol = SymbolType.Diamond
                                MyC.ShowMarker = True
                                MyGraph.Curves.Add(MyC)
                            Case 100 'Position vs Cumulated A
                                str = MyPrefs.ReturnFormattedDateString(MyR.MyDate, True)
                                str = MyIN.Name & ".cumA" & " " & str
                                Dim MyC As New correlationControl.GraphCurve(str, MyR.MyColor, MyR.Z, MyR.CumA)
                                MyC.Width = MyR.MyLineWidth
                                MyC.Symbol = SymbolType.Triangle
                                MyC.ShowMarker = True
                                MyGraph.Curves.Add(MyC)
                            Case 101 'Position vs Cumulated B
                                str = MyPrefs.ReturnFormattedDateString(MyR.MyDate, True)
                                str = MyIN.Name & ".cumB" & " " & str
                                Dim MyC As New correlationControl.GraphCurve(str, MyR.MyColor, MyR.Z, MyR.CumB)
                                MyC.Width = MyR.MyLineWidth
                                MyC.Symbol = SymbolType.Circle
                                MyC.ShowMarker = True
                                MyGraph.Curves.Add(MyC)
                        End Select
                    Next
                    ' This branch writes xTitle and yTitle and leaves Title as it was.
                    MyGraph.xTitle = "Position (" & MyI.UnitL & ")"
                    MyGraph.yTitle = GREEK_DELTA & ".' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                End If
            End If
            ' Inclinometer-specific levels win when they are enabled and non-empty, and they are
            ' drawn even if the site's ShowWarningLevels is off. Exit Sub keeps the site levels
            ' from being drawn as well. An empty custom array falls through to the site levels.
            If MyIN.UseCustomWarningLevels And MyIN.WarningLevels IsNot Nothing Then
                ' An array with no elements has an upper bound of -1, so this test requires at
                ' least one custom level.
                If MyIN.WarningLevels.GetUpperBound(0) >= 0 Then
                    ' The Shared helper in this class draws the lines straight into MyGraph's
                    ' curve list, after the data curves.
                    Graphs_AddWarningLevelsElevations(MyGraph, MyIN.WarningLevels, MyIN)
                    Exit Sub
                End If
            End If
            ' Site levels need the site switch on and an existing array. An empty site array adds
            ' nothing, because the helper's loops do not run.
            If S.ShowWarningLevels Then
                If S.WarningLevels IsNot Nothing Then
                    Graphs_AddWarningLevelsElevations(MyGraph, S.WarningLevels, MyIN)
                End If
            End If

            ' The early Exit Sub for custom levels skips this line, but the flag was already set
            ' to False before the curves were built, so every path ends with a numeric X axis.
            MyGraph.xAxisIsDate = False
        End Sub
        ''' <summary>
        ''' Draws each warning level as two straight lines, at +MaxDX and -MaxDX, over the full
        ''' length of the first reading. Readings(0) must exist and its EL or Z must be non-empty.
        ''' With MaxDX 20 and EL from 10 to -15, the lines run from (20, 10) to (20, -15) and from
        ''' (-20, 10) to (-20, -15).
        ''' </summary>
        Shared Sub Graphs_AddWarningLevelsElevations(ByRef gr As GraphContainer, ByRef W() As WarningLevel, ByRef MyI As Inclino)

            ' A Nothing array draws nothing. An empty array also draws nothing, because WrnCurv is
            ' then sized with upper bound -1 and neither loop runs.
            If W Is Nothing Then Exit Sub
            Dim WrnCurv(W.GetUpperBound(0)) As GraphCurve
            ' These are two-point buffers: each warning line is a straight segment between two
            ' points, and the buffers are refilled for every line.
            Dim WrnCurvDX(1) As Double
            Dim WrnCurvEL(1) As Double
            ' check for elevation
            If MyI.IsHorizontalInclinometer = False Then

                ' Each level adds two curves, one at +MaxDX and one at -MaxDX, so N levels add 2N
                ' curves after the data curves.
                For i As Integer = 0 To W.GetUpperBound(0)
                    WrnCurv(i) = Nothing
                    WrnCurvDX(0) = W(i).MaxDX
                    WrnCurvDX(1) = W(i).MaxDX
                    ' EL is read before ReportDepths is tested, so Readings(0).EL must hold at
                    ' least one value even in depth mode. This method has no error handler, so a
                    ' missing array raises to its caller.
                    WrnCurvEL(0) = MyI.Readings(0).EL(0)
                    WrnCurvEL(1) = MyI.Readings(0).EL(MyI.Readings(0).EL.GetUpperBound(0))
                    ' With ReportDepths the line ends come from Z instead of EL, matching the
                    ' depth-based profile.
                    If MyI.ReportDepths Then
                        WrnCurvEL(0) = MyI.Readings(0).Z(0)
                        WrnCurvEL(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    End If
                    ' The level's Describe text labels the curve, and its colour is used for both
                    ' the + line and the - line.
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    ' A width of 2 with circle markers at the two ends draws each limit as a
                    ' short, thick line with marked end points.
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.Curves.Add(WrnCurv(i))
                    ' The mirror line at -MaxDX covers the same span, and its end values are
                    ' worked out exactly as for the + line.
                    WrnCurvDX(0) = -W(i).MaxDX
                    WrnCurvDX(1) = -W(i).MaxDX
                    WrnCurvEL(0) = MyI.Readings(0).EL(0)
                    WrnCurvEL(1) = MyI.Readings(0).EL(MyI.Readings(0).EL.GetUpperBound(0))
                    If MyI.ReportDepths Then
                        WrnCurvEL(0) = MyI.Readings(0).Z(0)
                        WrnCurvEL(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    End If
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.Curves.Add(WrnCurv(i))
                Next
            Else
                ' Horizontal inclinometers swap the axes: the lines are horizontal at +MaxDX and
                ' -MaxDX and run from the first to the last Z.
                For i As Integer = 0 To W.GetUpperBound(0)
                    WrnCurv(i) = Nothing
                    WrnCurvEL(0) = W(i).MaxDX
                    WrnCurvEL(1) = W(i).MaxDX
                    WrnCurvDX(0) = MyI.Readings(0).Z(0)
                    WrnCurvDX(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.Curves.Add(WrnCurv(i))
                    WrnCurvEL(0) = -W(i).MaxDX
                    WrnCurvEL(1) = -W(i).MaxDX
                    WrnCurvDX(0) = MyI.Readings(0).Z(0)
                    WrnCurvDX(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.Curves.Add(WrnCurv(i))
                Next
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Shared builders for the full-size graphs. Each one takes a CorrelationValuePicker and fills
    ''' it from an Inclino or a zone, and none keeps state of its own between calls.
    ''' </summary>
    Public Class InclinoGraphGenerator


        ''' <summary>
        ''' Cumulative A-A' profiles, one curve per included reading. The label is the formatted
        ''' date plus the applied-correction text. Warning levels are added after the curves,
        ''' followed by the stored cumulative scale.
        ''' </summary>
        Shared Sub GenerateGraphsAA(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            ' Errors resume at the next statement, so one bad reading or array does not stop the
            ' rest of the graph from being built.
            On Error Resume Next
            ' Clearing first makes each call a full rebuild instead of an addition to the previous
            ' plot.
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String

            ' There are three layouts: vertical against elevation, vertical against depth, and
            ' horizontal against position. ReportDepths is checked only for vertical
            ' inclinometers.
            If MyIN.IsHorizontalInclinometer = False Then
                If MyIN.ReportDepths = False Then
                    ' The loop runs to the upper bound of Readings, so an empty array draws no
                    ' curves, and only the titles and the later steps run.
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        ' Readings are drawn in array order. An excluded reading produces no
                        ' curve.
                        If MyIN.Readings(i).isIncluded = True Then
                            ' Reset for each reading. If the constructor below fails, GraphC is
                            ' Nothing instead of the previous reading's curve, which would
                            ' otherwise be restyled and added a second time.
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            ' The correction text is appended right after the date, with no
                            ' separator added here.
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' GraphCurve takes the X values first and the Y values second, so CumA
                            ' runs along X against EL up Y.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).CumA, MyIN.Readings(i).EL)
                            ' Line width and marker come from the reading, so each reading keeps
                            ' the style it was given. AdjustMarkerSize then applies the site or
                            ' inclinometer marker size before the curve is added.
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    ' Elevations increase upward, so the Y axis runs normally. IsReverse belongs
                    ' to the pane, not to the curves, so each branch sets it instead of relying on
                    ' its earlier value.
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    ' The X title is lstr(2) followed by A-A', and the Y title is lstr(0). X takes
                    ' the displacement unit and Y the depth unit, both read from MySite.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(2) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else  'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' The same series as in the elevation branch, but plotted against Z
                            ' instead of EL.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).CumA, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    ' Depths increase downward, so the Y axis is reversed.
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    ' The depth case puts lstr(1) in the Y title instead of lstr(0), and the X
                    ' title is unchanged.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(2) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        ' Horizontal layout: Z runs along X and CumA up Y.
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).CumA)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                ' The titles change places with the axes: the displacement title goes on Y, and X
                ' gets "x" with the depth unit.
                gr.YAxisTitle = SiteMasterLangFile.lstr(2) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            ' The helper and its overloads have no handler of their own. An error raised inside
            ' them resumes here after the call, so lines already added stay and the remaining
            ' levels are skipped.
            Graphs_AddWarningLevelsElevations(gr, MySite, MyIN)
            ' The same stored scale object is passed by the increment graphs, so cumulative and
            ' increment plots share the saved axis settings.
            If MyIN.GraphScaleCumulative IsNot Nothing Then MyIN.GraphScaleCumulative.PassToValuePicker(gr)
            ' Every picker builder ends with the same three calls on the selector and its curve
            ' combo, made once all curves are in place.
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True

            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' The B-B' counterpart of GenerateGraphsAA, plotting CumB, with the same warning levels
        ''' and stored scale.
        ''' </summary>
        Shared Sub GenerateGraphsBB(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String

            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' CumB runs along X. Everything else matches the A-A' build, including
                            ' the per-reading style and the marker sizing.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).CumB, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    ' The same lstr(2) text as the A-A' graph, with B-B' in place of A-A'.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(2) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).CumB, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.XAxisTitle = SiteMasterLangFile.lstr(2) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"

                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        ' Horizontal case: Z runs along X and CumB up Y.
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).CumB)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(2) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            ' The B-B' graph gets the same MaxDX lines as the A-A' graph, so both directions are
            ' drawn against the same limits.
            Graphs_AddWarningLevelsElevations(gr, MySite, MyIN)
            ' GraphScaleCumulative is the same object the A-A' graph uses, so a scale stored from
            ' either graph is applied to both.
            If MyIN.GraphScaleCumulative IsNot Nothing Then MyIN.GraphScaleCumulative.PassToValuePicker(gr)
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' Plots A0 for every included reading. No warning levels and no stored scale are applied.
        ''' </summary>
        Shared Sub GenerateGraphsAA_ABS(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' A0 replaces CumA. The legend text, colour, width and marker are the
                            ' same as in the cumulative graphs.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).A0, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    ' lstr(3) takes the place of the lstr(2) used in the cumulative titles.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(3) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else  'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                           MyIN.Readings(i).A0, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.XAxisTitle = SiteMasterLangFile.lstr(3) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        ' Horizontal case: Z runs along X and A0 up Y.
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).A0)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(3) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' The B0 counterpart of GenerateGraphsAA_ABS, likewise without warning levels or stored
        ''' scale.
        ''' </summary>
        Shared Sub GenerateGraphsBB_ABS(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String

            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' B0 is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).B0, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    ' The B-B' title uses lstr(3), as in the A0 graph.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(3) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).B0, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.XAxisTitle = SiteMasterLangFile.lstr(3) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"

                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        ' Horizontal case: Z runs along X and B0 up Y.
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).B0)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(3) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If

            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' Plots RotA. With UseCustomRotated the axis title shows RotatedAlpha rounded to one
        ''' decimal, so 32.46 shows as "32.5 deg".
        ''' </summary>
        Shared Sub GenerateGraphsAA_ROT(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' RotA is plotted as stored. The rotation angle appears only in the
                            ' axis title and is not applied to the values here.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).RotA, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    If MyIN.UseCustomRotated Then
                        ' CStr formats with the current culture, so the decimal separator follows
                        ' the system setting. Math.Round rounds half to even, so 32.25 shows as
                        ' 32.2.
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' " & CStr(Math.Round(MyIN.RotatedAlpha, 1)) & " deg (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    Else
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).RotA, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    If MyIN.UseCustomRotated Then
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' " & CStr(Math.Round(MyIN.RotatedAlpha, 1)) & " deg (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    Else
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        ' Horizontal case: Z runs along X and RotA up Y.
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).RotA)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                If MyIN.UseCustomRotated Then
                    ' In the horizontal case the angle title goes on Y, because the rotated values
                    ' are the Y series here.
                    gr.YAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' " & CStr(Math.Round(MyIN.RotatedAlpha, 1)) & " deg (" & UnitDescribeString(MySite.UnitsDx) & ")"
                Else
                    gr.YAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                End If
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            ' Warning levels are added, but unlike the cumulative and increment graphs, no stored
            ' scale is applied.
            Graphs_AddWarningLevelsElevations(gr, MySite, MyIN)
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' The RotB counterpart of GenerateGraphsAA_ROT. It also refreshes the picker at the end.
        ''' </summary>
        Shared Sub GenerateGraphsBB_ROT(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' RotB is plotted against EL, with the same per-reading styling as the
                            ' A-A' rotated graph.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).RotB, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    If MyIN.UseCustomRotated Then
                        ' The B-B' title uses RotatedAlpha + 90, so 32.46 shows as "122.5 deg".
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' " & CStr(Math.Round(MyIN.RotatedAlpha + 90, 1)) & " deg (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    Else
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).RotB, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    If MyIN.UseCustomRotated Then
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' " & CStr(Math.Round(MyIN.RotatedAlpha + 90, 1)) & " deg (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    Else
                        gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).RotB)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                If MyIN.UseCustomRotated Then
                    ' Horizontal case: the B-B' title goes on Y with the same +90 degree angle.
                    gr.YAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' " & CStr(Math.Round(MyIN.RotatedAlpha + 90, 1)) & " deg (" & UnitDescribeString(MySite.UnitsDx) & ")"
                Else
                    gr.YAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                End If
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If


            Graphs_AddWarningLevelsElevations(gr, MySite, MyIN)
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            ' Among the rotated builders, only this one ends with an explicit Refresh of the
            ' picker.
            gr.Refresh()
        End Sub  'ROT
        ''' <summary>
        ''' Plots PolarDX against EL or Z. Warning levels are drawn on the positive side only.
        ''' </summary>
        Shared Sub GenerateGraphs_Vector(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    ' Here the Y direction is set before the curves are added, while the
                    ' displacement builders set it after their loops.
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' PolarDX is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).PolarDX, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    ' The title is lstr(27) with the displacement unit, without an A-A' or B-B'
                    ' suffix.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(27) & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    ' The normal axis and elevation title set here are replaced after the loop by
                    ' a reversed axis and the depth title, so the depth layout is what remains.
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).PolarDX, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(27) & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                ' As in the depth branch, the Y title set here is replaced after the loop, this
                ' time by the lstr(27) displacement title.
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).PolarDX)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(27) & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If

            ' Only the positive lines are drawn, so no negative limit ever appears on this graph.
            Graphs_AddWarningLevelsPositiveElevations(gr, MySite, MyIN)
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub  'Vector
        ''' <summary>
        ''' Plots PolarROT in degrees. The base reading is left out of this graph.
        ''' </summary>
        Shared Sub GenerateGraphs_VectorROT(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        ' BaseReadingIndex is compared with the position in the array, so it has
                        ' to be an index into Readings. A value that matches no position excludes
                        ' nothing.
                        If MyIN.Readings(i).isIncluded = True And (MyIN.BaseReadingIndex <> i) Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).PolarROT, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    ' The angle axis carries a fixed "(deg)" unit instead of a site unit.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(28) & " (deg)"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                    ' Set again after the loop, to the same value it already had.
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                Else 'Depths
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"

                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True And (MyIN.BaseReadingIndex <> i) Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).PolarROT, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(28) & " (deg)"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    ' The base reading is left out in the horizontal case as well.
                    If MyIN.Readings(i).isIncluded = True And (MyIN.BaseReadingIndex <> i) Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).PolarROT)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                ' The angle title goes on Y, because PolarROT is the Y series in this layout.
                gr.YAxisTitle = SiteMasterLangFile.lstr(28) & " (deg)"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            ' The X scale is pinned in the vertical branches to 0 to 360, with majors of 90 (four per
            ' turn) and minors of 15 (six per major). In the vertical branches X carries PolarROT.
            If MyIN.IsHorizontalInclinometer = False Then
                gr.GraphControl.GraphPane.XAxis.Scale.Min = 0
                gr.GraphControl.GraphPane.XAxis.Scale.Max = 360
                gr.GraphControl.GraphPane.XAxis.Scale.MinorStep = 15
                gr.GraphControl.GraphPane.XAxis.Scale.MajorStep = 90
            Else
                ' In the horizontal case PolarROT is on Y. The X axis, which holds Z, goes back to
                ' automatic range and steps, clearing a fixed 0 to 360 range from an earlier
                ' vertical build.
                gr.GraphControl.GraphPane.XAxis.Scale.MinAuto = True
                gr.GraphControl.GraphPane.XAxis.Scale.MaxAuto = True
                gr.GraphControl.GraphPane.XAxis.Scale.MinorStepAuto = True
                gr.GraphControl.GraphPane.XAxis.Scale.MajorStepAuto = True
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub  'Vector ROT
        ''' <summary>
        ''' Plots IncA. Warning levels and the stored cumulative scale are applied as in
        ''' GenerateGraphsAA.
        ''' </summary>
        Shared Sub GenerateGraphsIncAA(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String

            If MyIN.IsHorizontalInclinometer = False Then
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' IncA is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).IncA, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    ' The title is lstr(29) with A-A'.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(29) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else  'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                           MyIN.Readings(i).IncA, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.XAxisTitle = SiteMasterLangFile.lstr(29) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).IncA)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(29) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            ' The level lines use MaxDX here too, so the increment graph shows the same limits as
            ' the cumulative graph.
            Graphs_AddWarningLevelsElevations(gr, MySite, MyIN)
            If MyIN.GraphScaleCumulative IsNot Nothing Then MyIN.GraphScaleCumulative.PassToValuePicker(gr)
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True

            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' The IncB counterpart of GenerateGraphsIncAA.
        ''' </summary>
        Shared Sub GenerateGraphsIncBB(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String

            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' IncB is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).IncB, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.XAxisTitle = SiteMasterLangFile.lstr(29) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).IncB, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.XAxisTitle = SiteMasterLangFile.lstr(29) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"

                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).IncB)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.YAxisTitle = SiteMasterLangFile.lstr(29) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
            End If
            Graphs_AddWarningLevelsElevations(gr, MySite, MyIN)
            If MyIN.GraphScaleCumulative IsNot Nothing Then MyIN.GraphScaleCumulative.PassToValuePicker(gr)
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' Plan view of the displacement. Each included reading becomes one curve of (x, y) points
        ''' built from PolarDX and PolarROT. No warning levels are added, and the Y axis direction
        ''' is not set here.
        ''' </summary>
        Shared Sub GenerateGraphs_VectorPlan(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            ' DX and DY hold the plan coordinates of one reading and are reallocated for each
            ' reading.
            Dim DX() As Double, DY() As Double
            Dim top As Integer
            ' Readings are not split by orientation or ReportDepths here, so every included
            ' reading uses the same plan layout.
            For i = 0 To MyIN.Readings.GetUpperBound(0)
                If MyIN.Readings(i).isIncluded = True Then
                    GraphC = Nothing
                    Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                    Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                    ' The point count follows CumA, so PolarDX and PolarROT must hold at least as
                    ' many entries. A point whose computation fails is skipped by On Error Resume
                    ' Next and stays at (0, 0) from the ReDim.
                    top = MyIN.Readings(i).CumA.GetUpperBound(0)
                    ' ReDim allocates new arrays for every reading instead of clearing the old
                    ' ones, so the curve built from the previous reading keeps its own points.
                    ReDim DX(0 To top)
                    ReDim DY(0 To top)
                    ' There is one plan point for each index of CumA.
                    For j = 0 To top
                        ' Polar to plan: PolarROT is a bearing in degrees measured from +y toward
                        ' +x, so y takes the cosine and x the sine. PolarDX 10 at 90 degrees gives
                        ' (10, 0), and at 180 degrees gives (0, -10).
                        DY(j) = MyIN.Readings(i).PolarDX(j) * Math.Cos(MyIN.Readings(i).PolarROT(j) * Math.PI / 180)
                        DX(j) = MyIN.Readings(i).PolarDX(j) * Math.Sin(MyIN.Readings(i).PolarROT(j) * Math.PI / 180)
                    Next
                    ' DX is passed as the X values and DY as the Y values, so the curve traces the
                    ' displacement in plan.
                    GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor, DX, DY)
                    GraphC.Width = MyIN.Readings(i).MyLineWidth
                    GraphC.Symbol = MyIN.Readings(i).MyMarker
                    GraphC.ShowMarker = True
                    AdjustMarkerSize(MyIN, GraphC)
                    gr.addCurve(GraphC)
                End If
            Next
            ' Both axes use the displacement unit, because x and y both come from PolarDX.
            gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDx) & ")"
            gr.YAxisTitle = "y (" & UnitDescribeString(MySite.UnitsDx) & ")"
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' Plots DeltaA. No warning levels are added.
        ''' </summary>
        Shared Sub GenerateGraphsAA_DELTA(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String

            If MyIN.IsHorizontalInclinometer = False Then
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' DeltaA is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                   MyIN.Readings(i).DeltaA, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    ' The title is lstr(5) with A-A'.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(5) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else  'Depth
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                   MyIN.Readings(i).DeltaA, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(5) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).DeltaA)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                ' Horizontal case: the DeltaA title goes on Y, and X gets "x" with the depth unit.
                gr.YAxisTitle = SiteMasterLangFile.lstr(5) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' Plots DeltaB. No warning levels are added.
        ''' </summary>
        Shared Sub GenerateGraphsBB_DELTA(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String

            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' DeltaB is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).DeltaB, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    ' The title is lstr(5) with B-B'.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(5) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).DeltaB, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(5) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"

                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).DeltaB)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.YAxisTitle = SiteMasterLangFile.lstr(5) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' Plots DeltaROTA. No warning levels are added, and the title does not show the custom
        ''' angle.
        ''' </summary>
        Shared Sub GenerateGraphsAAROT_DELTA(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' DeltaROTA is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).DeltaROTA, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    ' lstr(6) is the same entry the rotated graphs use for their titles.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).DeltaROTA, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).DeltaROTA)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.YAxisTitle = SiteMasterLangFile.lstr(6) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' Plots DeltaROTB. Unlike the A-A' version, it adds warning levels and refreshes the
        ''' picker.
        ''' </summary>
        Shared Sub GenerateGraphsBBROT_DELTA(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            ' DeltaROTB is plotted against EL, with the same per-reading styling.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).DeltaROTB, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).DeltaROTB, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        Lbl = Lbl & MyIN.Readings(i).ReturnAppliedCorrectionString(MyIN)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, MyIN.Readings(i).DeltaROTB)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.YAxisTitle = SiteMasterLangFile.lstr(6) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
            End If
            ' The site or custom MaxDX lines are added, drawn on both sides of zero.
            Graphs_AddWarningLevelsElevations(gr, MySite, MyIN)
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
        End Sub
        ''' <summary>
        ''' Va is an Integer array and is copied to Doubles for GraphCurve. Labels carry no
        ''' correction suffix. With CheckSumsInDXunits the title gets the displacement unit;
        ''' otherwise it has no unit.
        ''' </summary>
        Shared Sub GenerateGraphsAA_CHK(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            ' DX receives each reading's check values converted to Doubles.
            Dim DX() As Double
            Dim Lbl As String

            If MyIN.IsHorizontalInclinometer = False Then
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            ' CopyIntToDoubleArray reallocates DX on each call, so every curve
                            ' gets its own array.
                            CopyIntToDoubleArray(MyIN.Readings(i).Va, DX)
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            ' The converted Va values run along X against EL.
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                DX, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(7) & " A-A'"
                    If MyIN.CheckSumsInDXunits Then
                        gr.XAxisTitle = gr.XAxisTitle & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else  'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            CopyIntToDoubleArray(MyIN.Readings(i).Va, DX)
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                DX, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(7) & " A-A'"
                    If MyIN.CheckSumsInDXunits Then
                        gr.XAxisTitle = gr.XAxisTitle & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True

                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        ' Horizontal case: Z runs along X and the converted Va up Y.
                        CopyIntToDoubleArray(MyIN.Readings(i).Va, DX)
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, DX)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(7) & " A-A'"
                If MyIN.CheckSumsInDXunits Then
                    gr.YAxisTitle = gr.YAxisTitle & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                End If
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' The Vb counterpart of GenerateGraphsAA_CHK.
        ''' </summary>
        Shared Sub GenerateGraphsBB_CHK(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef MyPrefs As Prefs)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            Dim DX() As Double
            Dim Lbl As String
            If MyIN.IsHorizontalInclinometer = False Then  'Vertical inclinometers
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            ' Vb is converted the same way before it is plotted.
                            CopyIntToDoubleArray(MyIN.Readings(i).Vb, DX)
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                DX, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(7) & " B-B'"
                    If MyIN.CheckSumsInDXunits Then
                        gr.XAxisTitle = gr.XAxisTitle & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else 'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            CopyIntToDoubleArray(MyIN.Readings(i).Vb, DX)
                            Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                            GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                DX, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.XAxisTitle = SiteMasterLangFile.lstr(7) & " B-B'"
                    If MyIN.CheckSumsInDXunits Then
                        gr.XAxisTitle = gr.XAxisTitle & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    End If
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"

                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        CopyIntToDoubleArray(MyIN.Readings(i).Vb, DX)
                        Lbl = MyPrefs.ReturnFormattedDateString(MyIN.Readings(i).MyDate, True)
                        GraphC = New GraphCurve(Lbl, MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Z, DX)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.YAxisTitle = SiteMasterLangFile.lstr(7) & " B-B'"
                If MyIN.CheckSumsInDXunits Then
                    gr.YAxisTitle = gr.YAxisTitle & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
                End If
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub


        ''' <summary>
        ''' Reallocates A2 to A1's length and copies element by element. An empty A1 (upper bound
        ''' -1) gives an empty A2. A Nothing A1 raises before A2 is touched.
        ''' </summary>
        Shared Sub CopyIntToDoubleArray(ByRef A1() As Integer, ByRef A2() As Double)
            Dim top As Integer = A1.GetUpperBound(0)
            ' ReDim on the ByRef parameter replaces the caller's array variable, so the caller
            ' sees the new array afterwards.
            ReDim A2(0 To top)
            For i As Integer = 0 To top
                ' Widening from Integer to Double is exact, so {3, -2} becomes {3.0, -2.0}.
                A2(i) = A1(i)
            Next
        End Sub
        ''' <summary>
        ''' The overload for a Double source. It performs the same copy and is chosen when A1 is a
        ''' Double array.
        ''' </summary>
        Shared Sub CopyIntToDoubleArray(ByRef A1() As Double, ByRef A2() As Double)
            Dim top As Integer = A1.GetUpperBound(0)
            ' The caller's variable is reallocated here too, so a Double source is copied into a
            ' separate array, never shared.
            ReDim A2(0 To top)
            For i As Integer = 0 To top
                A2(i) = A1(i)
            Next
        End Sub

        ''' <summary>
        ''' Time history of each included MaxMin graph in the zone, on a date X axis. Rainfall is
        ''' added on a second Y axis when it is enabled.
        ''' </summary>
        Shared Sub GenerateTimeGraphsFromZone(ByRef gr As CorrelationValuePicker, ByRef MyZ As MaxMin_Zone)

            'Series includes all inclinometers with time VS MyZ.MyGraphs.Type=3 max displacement
            On Error Resume Next
            ' The old curves go first, and the axis settings below are then applied to an empty
            ' pane.
            gr.clearCurves()
            ' A date axis reads X values as OA dates, which is the form PassDateToDouble produces.
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            ' GraphObjList holds the end-of-curve labels from the previous build. It is cleared
            ' together with the curves so old labels do not stay on the pane.
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            ' IsOmitMag keeps ZedGraph's magnitude note out of the date axis title, and automatic
            ' magnitude is switched off so the fixed value below is used.
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim GraphC As GraphCurve = Nothing
            ' PassDateToDouble replaces GrX with a new array for each graph, so curves built
            ' earlier keep their own X values.
            Dim GrX() As Double
            Dim WrnCurvDate(1) As Double
            Dim mtx() As ZedGraph.TextObj
            ' mtxI counts the end labels made so far, and -1 means none have been made.
            Dim mtxI As Integer = -1
            ' sym is reset on every build, before generateCurveSymbol is first called for this
            ' graph.
            sym = -1
            ' MyGraphs is walked in order, so the order of curves and labels follows the zone's
            ' graph list.
            For i = 0 To MyZ.MyGraphs.GetUpperBound(0)
                ' A graph with no dates is skipped before PassDateToDouble, so it produces no
                ' curve at day zero.
                If MyZ.MyGraphs(i).Xdate IsNot Nothing Then
                    If MyZ.MyGraphs(i).IncludeInReport Then
                        GraphC = Nothing
                        PassDateToDouble(MyZ.MyGraphs(i).Xdate, GrX)
                        ' As in the rate graph, this ends up holding the first and last date of
                        ' the last included curve only. If none is included it stays 0 to 0, and
                        ' the warning lines below are still drawn over that span.
                        WrnCurvDate(0) = GrX(0)
                        WrnCurvDate(1) = GrX(GrX.GetUpperBound(0))
                        ' Colour and marker come from generateCurveColor and generateCurveSymbol,
                        ' not from an Inclino, because a zone graph carries only a title, dates
                        ' and values.
                        GraphC = New GraphCurve(MyZ.MyGraphs(i).myTitle, generateCurveColor, GrX,
                                                MyZ.MyGraphs(i).VAL)
                        ' Every zone curve is drawn with a fixed width of 1.
                        GraphC.Width = 1
                        GraphC.Symbol = generateCurveSymbol()
                        GraphC.ShowMarker = True
                        gr.addCurve(GraphC)
                        ' The index of the curve's last point, where its end label is anchored.
                        Dim lastT As Integer = GrX.GetUpperBound(0)
                        mtxI += 1
                        ' ReDim Preserve grows the label array by one per curve and keeps the
                        ' earlier labels. All labels are added to GraphObjList after the loop.
                        ReDim Preserve mtx(0 To mtxI)

                        ' Each curve gets a text label with its last value rounded to two places,
                        ' so 12.3456 shows as "12.35". The label is anchored at the curve's last
                        ' point in axis units.
                        mtx(mtxI) = New ZedGraph.TextObj(CStr(Math.Round(MyZ.MyGraphs(i).VAL(lastT), 2)),
                                    GrX(lastT), MyZ.MyGraphs(i).VAL(lastT))
                        ' A size of 15 with the border turned off shows the end value as plain
                        ' text next to the curve.
                        mtx(mtxI).FontSpec.Size = 15
                        mtx(mtxI).FontSpec.Border.IsVisible = False

                    End If
                End If
            Next
            ' When no graph was included, mtxI stays -1 and mtx was never allocated, so this block
            ' is skipped.
            If mtxI >= 0 Then
                For im As Integer = 0 To mtxI
                    gr.GraphControl.GraphPane.GraphObjList.Add(mtx(im))
                Next
            End If
            ' The Y axis shows lstr(8) with the displacement unit, and the date axis shows
            ' lstr(9).
            gr.YAxisTitle = SiteMasterLangFile.lstr(8) & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
            gr.XAxisTitle = SiteMasterLangFile.lstr(9)
            ' Time-history warning levels use MaxDX, on the positive side only, drawn as curves.
            Graphs_AddWarningLevelsDates(gr, MySite, WrnCurvDate, False, False, False)
            ' The second Y axis stays hidden unless rainfall is drawn below.
            gr.GraphControl.GraphPane.Y2Axis.IsVisible = False

            ' Y2AxisList is emptied only when rainfall records exist. AddY2Axis then adds a single
            ' axis for whichever rainfall series is shown, so repeated builds with records present
            ' keep just one rainfall axis.
            If MyRainFallRecord.Records.Count > 0 Then
                gr.GraphControl.GraphPane.Y2AxisList.Clear()
                ' When records exist but ShowInGraphs is off, the axis list is still cleared and
                ' the second axis stays hidden.
                If MyRainFallRecord.ShowInGraphs Then
                    ' Three parallel arrays, with one entry per rainfall record in record order.
                    Dim RainGrX(MyRainFallRecord.Records.Count - 1) As Double
                    Dim RainGrY(MyRainFallRecord.Records.Count - 1) As Double
                    Dim RainGrYOverHours(MyRainFallRecord.Records.Count - 1) As Double
                    For i As Integer = 0 To MyRainFallRecord.Records.Count - 1
                        ' Rainfall shares the OA-date X axis with the displacement curves and is
                        ' plotted against the second Y axis.
                        RainGrX(i) = MyRainFallRecord.Records(i).MyDate.ToOADate
                        RainGrY(i) = MyRainFallRecord.Records(i).Rain
                        RainGrYOverHours(i) = MyRainFallRecord.Records(i).RainOverDays  'cumulativeRain
                    Next
                    ' Plain mode plots Rain per record. Cumulative mode plots RainOverDays and
                    ' puts CumulativeTimeSpan in the axis title, so a span of 7 ends the title in
                    ' "/7 days)".
                    If MyRainFallRecord.UseCumulative = False Then
                        ' The legend joins "Rainfall: " with the station location, and the colour
                        ' and marker come from the rainfall record.
                        Dim myRainGraph As New GraphCurve("Rainfall: " & MyRainFallRecord.StationLocation, MyRainFallRecord.MyColor, RainGrX, RainGrY)
                        ' IsY2Axis is set on the wrapped ZedGraph curve, so its values are
                        ' measured against the second Y axis rather than the displacement axis.
                        myRainGraph.myCurve.IsY2Axis = True
                        myRainGraph.ShowMarker = True
                        myRainGraph.Symbol = MyRainFallRecord.MyMarker
                        gr.addCurve(myRainGraph)
                        ' The axis title uses the displacement unit per hour.
                        gr.GraphControl.GraphPane.AddY2Axis("Rainfall (" & UnitDescribeString(MySite.UnitsDx) & "/hour)")


                    Else ' cumulative
                        ' In cumulative mode the values come from RainOverDays instead of Rain.
                        Dim myRainGraph As New GraphCurve("Rainfall: " & MyRainFallRecord.StationLocation, MyRainFallRecord.MyColor, RainGrX, RainGrYOverHours)
                        myRainGraph.myCurve.IsY2Axis = True
                        gr.addCurve(myRainGraph)
                        myRainGraph.ShowMarker = True
                        myRainGraph.Symbol = MyRainFallRecord.MyMarker
                        gr.GraphControl.GraphPane.AddY2Axis("Cumulative Rainfall (" & UnitDescribeString(MySite.UnitsDx) & "/" & CStr(MyRainFallRecord.CumulativeTimeSpan) & " days)")
                    End If
                    ' The second axis is made visible only on the path that added a rainfall
                    ' curve.
                    gr.GraphControl.GraphPane.Y2Axis.IsVisible = True
                End If
            End If
            gr.showSelectorOnly(True)
            ' Zooming out after every series is on the pane, including warning lines and rainfall,
            ' lets the automatic range cover all of them.
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            ' The picker is repainted with the new curves, labels and axes.
            gr.Refresh()

        End Sub
        ''' <summary>
        ''' One curve per reported inclinometer: the first graph of type GraphTyp in zone ZoneI.
        ''' Warning lines span the combined date range of all the curves.
        ''' </summary>
        Shared Sub GenerateTimeGraphsForInclinometersZone(ByRef gr As CorrelationValuePicker, ByRef MyI() As Inclino, ByRef ZoneI As Integer, ByRef GraphTyp As Integer)

            'Series includes all inclinometers with time VS MyZ.MyGraphs.Type=3 max displacement
            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            ' This is the same date axis as in the zone builder, but the magnitude settings are
            ' left untouched here.
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            ' Old end labels are removed, so only the labels from this build remain on the pane.
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            ' sym is reset as in the other time builders, although the markers here come from each
            ' inclinometer.
            sym = -1
            Dim GrX() As Double
            Dim daX(1) As Double
            ' These are sentinels. 1e9 days lies far beyond the largest OA date a DateTime can
            ' give (about 2.96 million), so the first curve's first date always replaces it, and
            ' any last date replaces 0. With no matching curve both stay as they are and reach
            ' Graphs_AddWarningLevelsDates unchanged.
            daX(0) = 1000000000.0
            daX(1) = 0
            Dim mtx() As ZedGraph.TextObj
            Dim mtxI As Integer = -1
            Dim c_top As Integer
            Dim cSrt As String

            ' MyI is walked to its upper bound, so curves and labels follow the order of the
            ' inclinometer array.
            For i = 0 To MyI.GetUpperBound(0)
                ' Inclinometers that are left out of the report, or that have no readings or no
                ' zones, are skipped before MyZones(ZoneI) is read. ZoneI must be a valid zone
                ' index for every inclinometer that remains.
                If Not MyI(i).IncludeInReport Then Continue For
                If MyI(i).Readings Is Nothing Then Continue For
                ' c_top is used only to detect an empty readings array.
                c_top = MyI(i).Readings.GetUpperBound(0)
                If c_top < 0 Then Continue For
                If MyI(i).MyZones Is Nothing Then Continue For
                ' The graphs of zone ZoneI are searched in order for the requested type.
                For j = 0 To MyI(i).MyZones(ZoneI).MyGraphs.GetUpperBound(0)
                    If MyI(i).MyZones(ZoneI).MyGraphs(j).Type = GraphTyp Then
                        GraphC = Nothing
                        ' The dates become OA numbers in a fresh GrX for this curve.
                        PassDateToDouble(MyI(i).MyZones(ZoneI).MyGraphs(j).Xdate, GrX)
                        ' The range widens to cover every plotted curve: the earliest first date
                        ' and the latest last date.
                        daX(0) = Math.Min(daX(0), GrX(0))
                        daX(1) = Math.Max(daX(1), GrX(GrX.GetUpperBound(0)))
                        ' The legend starts with the inclinometer name.
                        cSrt = MyI(i).Name
                        ' For graph type 5 with a custom rotation, the legend name also carries
                        ' the angle rounded to whole degrees. Math.Round without digits rounds
                        ' half to even, so 32.5 shows as "(32 deg)" and 33.5 as "(34 deg)".
                        If GraphTyp = 5 Then
                            If MyI(i).UseCustomRotated Then
                                cSrt &= "(" & Math.Round(MyI(i).RotatedAlpha) & " deg)"
                            End If
                        End If
                        ' Colour comes from the inclinometer, so each inclinometer keeps one
                        ' colour on every zone graph built here.
                        GraphC = New GraphCurve(cSrt, MyI(i).MyColor, GrX,
                                                MyI(i).MyZones(ZoneI).MyGraphs(j).VAL)
                        GraphC.Width = 1
                        GraphC.Symbol = MyI(i).MyMarker
                        GraphC.ShowMarker = True
                        gr.addCurve(GraphC)
                        ' As New Integer gives 0, which is replaced at once by the last index.
                        Dim lastT As New Integer
                        lastT = GrX.GetUpperBound(0)
                        mtxI += 1
                        ReDim Preserve mtx(0 To mtxI)

                        mtx(mtxI) = New ZedGraph.TextObj(CStr(Math.Round(MyI(i).MyZones(ZoneI).MyGraphs(j).VAL(lastT), 2)),
                                        GrX(lastT), MyI(i).MyZones(ZoneI).MyGraphs(j).VAL(lastT))
                        mtx(mtxI).FontSpec.Size = 15
                        mtx(mtxI).FontSpec.Border.IsVisible = False
                        ' Only the first graph of the requested type in the zone is plotted for
                        ' each inclinometer.
                        Exit For
                    End If
                Next
            Next

            ' Warning lines are added before the end labels and span daX.
            Graphs_AddWarningLevelsDates(gr, MySite, daX, False, False, False)
            If mtxI >= 0 Then
                For im As Integer = 0 To mtxI
                    ' Each slot up to mtxI was filled in the loop. If a TextObj construction
                    ' failed, On Error Resume Next left that slot Nothing, and this check skips
                    ' it.
                    If mtx(im) IsNot Nothing Then
                        gr.GraphControl.GraphPane.GraphObjList.Add(mtx(im))
                    End If
                Next
            End If
            gr.YAxisTitle = SiteMasterLangFile.lstr(8) & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
            gr.XAxisTitle = SiteMasterLangFile.lstr(9)
            ' showCheckMinMax(True) is called by this builder alone among the ones here.
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            ' The zoom is reset only after the warning lines and labels are in place, so the full
            ' view includes them.
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            ' Invalidate follows Refresh and requests another repaint of the picker.
            gr.Invalidate()
        End Sub
        ''' <summary>
        ''' Rate-of-displacement histories, in units per day, from MyRateGraphs. Warning lines use
        ''' MaxDXperday and are mirrored below zero.
        ''' </summary>
        Shared Sub GenerateTimeRateGraphsFromZone(ByRef gr As CorrelationValuePicker, ByRef MyZ As MaxMin_Zone)

            'Series includes all inclinometers with time VS MyZ.MyGraphs.Type=3 max displacement
            On Error Resume Next
            gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim GraphC As GraphCurve = Nothing
            Dim GrX() As Double
            Dim WrnCurvDate(1) As Double
            sym = -1
            ' Rate curves come from MyRateGraphs, a separate list from the displacement MyGraphs.
            For i = 0 To MyZ.MyRateGraphs.GetUpperBound(0)
                If MyZ.MyRateGraphs(i).Xdate IsNot Nothing Then
                    If MyZ.MyRateGraphs(i).IncludeInReport Then
                        GraphC = Nothing
                        PassDateToDouble(MyZ.MyRateGraphs(i).Xdate, GrX)
                        ' This is overwritten for every included curve. After the loop the warning
                        ' lines span only the last included rate graph, not the union of all of
                        ' them.
                        WrnCurvDate(0) = GrX(0)
                        WrnCurvDate(1) = GrX(GrX.GetUpperBound(0))
                        ' Title, colour and marker are chosen the same way as in the displacement
                        ' history.
                        GraphC = New GraphCurve(MyZ.MyRateGraphs(i).myTitle, generateCurveColor, GrX,
                                                MyZ.MyRateGraphs(i).VAL)
                        GraphC.Width = 1
                        GraphC.Symbol = generateCurveSymbol()
                        GraphC.ShowMarker = True
                        gr.addCurve(GraphC)
                    End If
                End If
            Next

            ' The title is lstr(10) with the displacement unit per day.
            gr.YAxisTitle = SiteMasterLangFile.lstr(10) & " (" & UnitDescribeString(MySite.UnitsDx) & "/day)"
            gr.XAxisTitle = SiteMasterLangFile.lstr(9)
            ' When no rate graph was included, both ends are still 0 and the warning lines are
            ' left out, rather than drawn at day zero.
            If WrnCurvDate(0) <> 0 And WrnCurvDate(1) <> 0 Then
                ' The three flags select MaxDXperday as the level, add a mirrored line below zero,
                ' and draw the lines as curves instead of line objects.
                Graphs_AddWarningLevelsDates(gr, MySite, WrnCurvDate, True, True, False)
            End If
            gr.showSelectorOnly(True)
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            ' Refresh is called on the graph control itself here, not on the picker.
            gr.GraphControl.Refresh()

        End Sub

        ''' <summary>
        ''' Polar path of zone 0, with a label at its last point giving the resultant and the depth.
        ''' Readings(0) supplies the line width, so at least one reading must exist.
        ''' </summary>
        Shared Sub GenerateGraphsPolarOneInclinometer(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino)


            On Error Resume Next
            ' Both curves and labels are cleared, so no end label from an earlier build remains.
            gr.clearCurves()
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            Dim GraphC As GraphCurve = Nothing
            Dim mtx As ZedGraph.TextObj
            Dim top As Integer
            Dim PO As Double
            Dim TXT As String
            ' Only zone 0 is read, so MyZones must hold at least one zone.
            If MyIN.MyZones(0).MyPolar Is Nothing Then GoTo SkipThisGraph_
            ' An empty path jumps straight to the titles. Past this check X has elements, which
            ' the label at its last point needs.
            If MyIN.MyZones(0).MyPolar.X.Length = 0 Then GoTo SkipThisGraph_
            GraphC = Nothing
            GraphC = Nothing
            ' X and Y of the polar path form the plan trace. Y must be at least as long as X,
            ' because the label reads Y at X's last index.
            GraphC = New GraphCurve(MyIN.Name, MyIN.MyColor,
                                    MyIN.MyZones(0).MyPolar.X, MyIN.MyZones(0).MyPolar.Y)
            GraphC.Width = MyIN.Readings(0).MyLineWidth
            ' The marker comes from the inclinometer rather than from a reading.
            GraphC.Symbol = MyIN.MyMarker
            GraphC.ShowMarker = True
            AdjustMarkerSize(MyIN, GraphC)
            gr.addCurve(GraphC)
            ' top indexes X, Y and Depth together, so all three arrays must reach at least this
            ' index.
            top = MyIN.MyZones(0).MyPolar.X.GetUpperBound(0)
            ' The resultant is the distance from the origin. A last point of (3, 4) at depth 11.6
            ' is labelled "5 ... @12 ...", with the depth rounded to a whole number.
            PO = Math.Sqrt(MyIN.MyZones(0).MyPolar.X(top) ^ 2 + MyIN.MyZones(0).MyPolar.Y(top) ^ 2)
            ' Math.Round with no digits rounds half to even, so a depth of 12.5 is shown as 12.
            TXT = Math.Round(PO, 2) & " " & UnitDescribeString(MySite.UnitsDx) & " @" & Math.Round(MyIN.MyZones(0).MyPolar.Depth(top)) & " " & UnitDescribeString(
                MySite.UnitsDepth)
            ' The label is anchored at the path's last point, given in axis units.
            mtx = New ZedGraph.TextObj(TXT, MyIN.MyZones(0).MyPolar.X(top), MyIN.MyZones(0).MyPolar.Y(top))
            gr.GraphControl.GraphPane.GraphObjList.Add(mtx)

' Titles are set even when there is no polar data, so the empty graph is still labelled.
SkipThisGraph_:
            gr.XAxisTitle = SiteMasterLangFile.lstr(11) & " x-x (" & UnitDescribeString(MySite.UnitsDx) & ")"
            gr.YAxisTitle = SiteMasterLangFile.lstr(11) & " y-y (" & UnitDescribeString(MySite.UnitsDx) & ")"

            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' The same path for a chosen zone. With ClearCurves False, several paths can be overlaid
        ''' on one pane. Labels are cleared only along with the curves, so they accumulate as well.
        ''' </summary>
        Shared Sub GenerateGraphsPolarOneInclinometer(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino, ByRef ZoneIndex As Integer, Optional ClearCurves As Boolean = True)


            On Error Resume Next
            If ClearCurves Then
                gr.clearCurves()
                gr.GraphControl.GraphPane.GraphObjList.Clear()
            End If
            Dim GraphC As GraphCurve = Nothing
            Dim mtx As ZedGraph.TextObj
            Dim top As Integer
            Dim PO As Double
            Dim TXT As String
            ' ZoneIndex must be a valid index into MyZones. The checks here only cover a missing
            ' or empty polar path.
            If MyIN.MyZones(ZoneIndex).MyPolar Is Nothing Then GoTo SkipThisGraph_
            ' Past this point X must be non-empty, because top and the label use its last element.
            If MyIN.MyZones(ZoneIndex).MyPolar.X Is Nothing Then GoTo SkipThisGraph_
            If MyIN.MyZones(ZoneIndex).MyPolar.X.Length = 0 Then GoTo SkipThisGraph_
            GraphC = Nothing
            GraphC = Nothing
            GraphC = New GraphCurve(MyIN.Name, MyIN.MyColor,
                                    MyIN.MyZones(ZoneIndex).MyPolar.X, MyIN.MyZones(ZoneIndex).MyPolar.Y)
            ' Readings(0) supplies the line width, so the inclinometer needs at least one reading.
            GraphC.Width = MyIN.Readings(0).MyLineWidth
            GraphC.Symbol = MyIN.MyMarker
            GraphC.ShowMarker = True
            AdjustMarkerSize(MyIN, GraphC)
            gr.addCurve(GraphC)
            ' Of the two polar overloads, only this one turns off the control's border.
            gr.GraphControl.BorderStyle = BorderStyle.None
            ' As in the zone-0 overload, top indexes X, Y and Depth together.
            top = MyIN.MyZones(ZoneIndex).MyPolar.X.GetUpperBound(0)
            PO = Math.Sqrt(MyIN.MyZones(ZoneIndex).MyPolar.X(top) ^ 2 + MyIN.MyZones(ZoneIndex).MyPolar.Y(top) ^ 2)
            TXT = Math.Round(PO, 2) & " " & UnitDescribeString(MySite.UnitsDx) & " @" & Math.Round(MyIN.MyZones(ZoneIndex).MyPolar.Depth(top)) & " " & UnitDescribeString(
                MySite.UnitsDepth)
            mtx = New ZedGraph.TextObj(TXT, MyIN.MyZones(ZoneIndex).MyPolar.X(top), MyIN.MyZones(ZoneIndex).MyPolar.Y(top))
            gr.GraphControl.GraphPane.GraphObjList.Add(mtx)

SkipThisGraph_:
            ' The polar titles use lstr(11) with x-x and y-y, both in the displacement unit,
            ' because both axes are displacements.
            gr.XAxisTitle = SiteMasterLangFile.lstr(11) & " x-x (" & UnitDescribeString(MySite.UnitsDx) & ")"
            gr.YAxisTitle = SiteMasterLangFile.lstr(11) & " y-y (" & UnitDescribeString(MySite.UnitsDx) & ")"

            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
#Region "Utils"
        ''' <summary>
        ''' Time-history warning lines: one horizontal line per level, at MaxDX, or at MaxDXperday
        ''' when IsTimeRateB, from DT(0) to the last element of DT. OptShowNegative adds the
        ''' mirrored line. Nothing is drawn unless the site's ShowWarningLevels is on. With
        ''' MaxDXperday 0.5 and DT from 100 to 130, the lines sit at y = 0.5 and y = -0.5 across
        ''' those 30 days.
        ''' </summary>
        Shared Sub Graphs_AddWarningLevelsDates(ByRef gr As CorrelationValuePicker, ByRef S As Saite, ByRef DT() As Double, ByRef IsTimeRateB As Boolean,
                                                ByRef OptShowNegative As Boolean, ByRef InsertAsLineObj As Boolean)
            ' The whole method depends on the site switch, and time graphs have no path for custom
            ' inclinometer levels.
            If S.ShowWarningLevels Then
                If S.WarningLevels Is Nothing Then Exit Sub
                ' The array is sized for one entry per level, and an entry is reused for the
                ' mirrored curve when one is added.
                Dim WrnCurv(S.WarningLevels.GetUpperBound(0)) As GraphCurve
                Dim WrnCurvDX(1) As Double
                Dim WrnCurvDY() As Double
                ReDim WrnCurvDY(0 To 1)
                Dim WrnCurvDYneg(1) As Double
                For i = 0 To S.WarningLevels.GetUpperBound(0)
                    WrnCurv(i) = Nothing
                    ' Displacement histories use MaxDX, and rate histories use MaxDXperday.
                    If Not IsTimeRateB Then
                        WrnCurvDY(0) = S.WarningLevels(i).MaxDX
                        WrnCurvDY(1) = S.WarningLevels(i).MaxDX
                    Else
                        WrnCurvDY(0) = S.WarningLevels(i).MaxDXperday
                        WrnCurvDY(1) = S.WarningLevels(i).MaxDXperday
                    End If
                    ' The mirrored values are computed on every pass, but they are used only when
                    ' OptShowNegative is set.
                    WrnCurvDYneg(0) = -(WrnCurvDY(0))
                    WrnCurvDYneg(1) = -(WrnCurvDY(1))
                    ' DT must have at least one element. With a single element both ends are
                    ' equal, so DT {40} gives a zero-length line at day 40.
                    WrnCurvDX(0) = DT(0)
                    WrnCurvDX(1) = DT(DT.GetUpperBound(0))
                    ' A LineObj goes into GraphObjList as a drawing object, not into the picker's
                    ' curve list. Its ends are given in axis units.
                    If InsertAsLineObj Then
                        Dim LNOBJ As New ZedGraph.LineObj(S.WarningLevels(i).MyColor, WrnCurvDX(0), WrnCurvDY(0), WrnCurvDX(1), WrnCurvDY(1))
                        gr.GraphControl.GraphPane.GraphObjList.Add(LNOBJ)
                        If OptShowNegative Then
                            Dim LNOBJneg As New ZedGraph.LineObj(S.WarningLevels(i).MyColor, WrnCurvDX(0), WrnCurvDYneg(0), WrnCurvDX(1), WrnCurvDYneg(1))
                            gr.GraphControl.GraphPane.GraphObjList.Add(LNOBJneg)
                        End If
                    Else
                        ' In curve mode each level is added as a picker curve labelled with the
                        ' level's Describe text.
                        WrnCurv(i) = New GraphCurve(S.WarningLevels(i).Describe, S.WarningLevels(i).MyColor,
                                                WrnCurvDX, WrnCurvDY)
                        WrnCurv(i).Width = 2
                        ' Warning curves carry no markers, so they read as plain limit lines.
                        WrnCurv(i).Symbol = SymbolType.None
                        WrnCurv(i).ShowMarker = False
                        gr.addCurve(WrnCurv(i))
                        If OptShowNegative Then
                            WrnCurv(i) = New GraphCurve(S.WarningLevels(i).Describe, S.WarningLevels(i).MyColor,
                                                    WrnCurvDX, WrnCurvDYneg)
                            WrnCurv(i).Width = 2
                            WrnCurv(i).Symbol = SymbolType.None
                            WrnCurv(i).ShowMarker = False
                            gr.addCurve(WrnCurv(i))
                        End If
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Same precedence as in InclinoGraphContainer.GenerateGraph. Non-empty custom levels
        ''' replace the site levels and ignore ShowWarningLevels.
        ''' </summary>
        Shared Sub Graphs_AddWarningLevelsElevations(ByRef gr As CorrelationValuePicker, ByRef S As Saite, ByRef MyI As Inclino)
            If MyI.UseCustomWarningLevels And MyI.WarningLevels IsNot Nothing Then
                If MyI.WarningLevels.GetUpperBound(0) >= 0 Then
                    Graphs_AddWarningLevelsElevations(gr, MyI.WarningLevels, MyI)
                    Exit Sub
                End If
            End If
            If S.ShowWarningLevels Then
                If S.WarningLevels IsNot Nothing Then
                    Graphs_AddWarningLevelsElevations(gr, S.WarningLevels, MyI)
                End If
            End If

        End Sub
        ''' <summary>
        ''' The picker version of the two-sided level lines. Readings(0) must exist, with non-empty
        ''' EL or Z.
        ''' </summary>
        Shared Sub Graphs_AddWarningLevelsElevations(ByRef gr As CorrelationValuePicker, ByRef W() As WarningLevel, ByRef MyI As Inclino)
            ' The rules are the same as in the GraphContainer overload: a Nothing or empty W adds
            ' nothing.
            If W Is Nothing Then Exit Sub
            Dim WrnCurv(W.GetUpperBound(0)) As GraphCurve
            Dim WrnCurvDX(1) As Double
            Dim WrnCurvEL(1) As Double
            ' check for elevation
            If MyI.IsHorizontalInclinometer = False Then

                For i = 0 To W.GetUpperBound(0)
                    WrnCurv(i) = Nothing
                    WrnCurvDX(0) = W(i).MaxDX
                    WrnCurvDX(1) = W(i).MaxDX
                    ' EL is read before ReportDepths is tested, so it must exist even for depth
                    ' plots. An error here surfaces in the calling builder, which resumes after
                    ' its warning-level call.
                    WrnCurvEL(0) = MyI.Readings(0).EL(0)
                    WrnCurvEL(1) = MyI.Readings(0).EL(MyI.Readings(0).EL.GetUpperBound(0))
                    If MyI.ReportDepths Then
                        WrnCurvEL(0) = MyI.Readings(0).Z(0)
                        WrnCurvEL(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    End If
                    ' Each level adds a +MaxDX curve, followed by its mirrored -MaxDX curve.
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.addCurve(WrnCurv(i))
                    WrnCurvDX(0) = -W(i).MaxDX
                    WrnCurvDX(1) = -W(i).MaxDX
                    WrnCurvEL(0) = MyI.Readings(0).EL(0)
                    WrnCurvEL(1) = MyI.Readings(0).EL(MyI.Readings(0).EL.GetUpperBound(0))
                    If MyI.ReportDepths Then
                        WrnCurvEL(0) = MyI.Readings(0).Z(0)
                        WrnCurvEL(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    End If
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.addCurve(WrnCurv(i))
                Next
            Else
                For i = 0 To W.GetUpperBound(0)
                    WrnCurv(i) = Nothing
                    WrnCurvEL(0) = W(i).MaxDX
                    WrnCurvEL(1) = W(i).MaxDX
                    ' Horizontal case: the lines run flat at +MaxDX and -MaxDX from the first Z to
                    ' the last Z.
                    WrnCurvDX(0) = MyI.Readings(0).Z(0)
                    WrnCurvDX(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.addCurve(WrnCurv(i))
                    WrnCurvEL(0) = -W(i).MaxDX
                    WrnCurvEL(1) = -W(i).MaxDX
                    WrnCurvDX(0) = MyI.Readings(0).Z(0)
                    WrnCurvDX(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.addCurve(WrnCurv(i))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same precedence rule, but only the positive limit is drawn. GenerateGraphs_Vector uses
        ''' this.
        ''' </summary>
        Shared Sub Graphs_AddWarningLevelsPositiveElevations(ByRef gr As CorrelationValuePicker, ByRef S As Saite, ByRef MyI As Inclino)
            If MyI.UseCustomWarningLevels And MyI.WarningLevels IsNot Nothing Then
                If MyI.WarningLevels.GetUpperBound(0) >= 0 Then
                    Graphs_AddWarningLevelsPositiveElevations(gr, MyI.WarningLevels, MyI)
                    Exit Sub
                End If
            End If
            If S.ShowWarningLevels Then
                If S.WarningLevels IsNot Nothing Then
                    Graphs_AddWarningLevelsPositiveElevations(gr, S.WarningLevels, MyI)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Only the +MaxDX line is drawn for each level; there is no mirrored line.
        ''' </summary>
        Shared Sub Graphs_AddWarningLevelsPositiveElevations(ByRef gr As CorrelationValuePicker, ByRef W() As WarningLevel, ByRef MyI As Inclino)
            ' A Nothing or empty W adds nothing.
            If W Is Nothing Then Exit Sub
            Dim WrnCurv(W.GetUpperBound(0)) As GraphCurve
            Dim WrnCurvDX(1) As Double
            Dim WrnCurvEL(1) As Double
            ' check for elevation
            If MyI.IsHorizontalInclinometer = False Then

                For i = 0 To W.GetUpperBound(0)
                    WrnCurv(i) = Nothing
                    ' There is one line per level, at +MaxDX, running from the first to the last
                    ' EL, or Z in depth mode. EL is read first, so it must exist in either mode.
                    WrnCurvDX(0) = W(i).MaxDX
                    WrnCurvDX(1) = W(i).MaxDX
                    WrnCurvEL(0) = MyI.Readings(0).EL(0)
                    WrnCurvEL(1) = MyI.Readings(0).EL(MyI.Readings(0).EL.GetUpperBound(0))
                    If MyI.ReportDepths Then
                        WrnCurvEL(0) = MyI.Readings(0).Z(0)
                        WrnCurvEL(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    End If
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.addCurve(WrnCurv(i))
                Next
            Else
                For i = 0 To W.GetUpperBound(0)
                    WrnCurv(i) = Nothing
                    ' Horizontal case: one flat line at +MaxDX over the span of Z.
                    WrnCurvEL(0) = W(i).MaxDX
                    WrnCurvEL(1) = W(i).MaxDX
                    WrnCurvDX(0) = MyI.Readings(0).Z(0)
                    WrnCurvDX(1) = MyI.Readings(0).Z(MyI.Readings(0).Z.GetUpperBound(0))
                    WrnCurv(i) = New GraphCurve(W(i).Describe, W(i).MyColor,
                                                WrnCurvDX, WrnCurvEL)
                    WrnCurv(i).Width = 2
                    WrnCurv(i).Symbol = SymbolType.Circle
                    WrnCurv(i).ShowMarker = True
                    gr.addCurve(WrnCurv(i))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Converts to OLE Automation dates, which a ZedGraph date axis plots: whole days as a
        ''' Double, with the time of day as the fraction, so 06:00 adds 0.25 to the day number. MyD2
        ''' is always reallocated, so the caller's previous array is never written into.
        ''' </summary>
        Shared Sub PassDateToDouble(ByRef MyD1() As DateTime, ByRef MyD2() As Double)
            ' Errors resume at the next statement, so a Nothing MyD1 raises nothing. top stays 0
            ' and MyD2 becomes a single 0.0 entry, which callers then read as both the first and
            ' the last date.
            On Error Resume Next
            ' For an empty MyD1, top is -1 and MyD2 becomes empty, so a caller that then reads
            ' MyD2(0) raises.
            Dim top As Integer = MyD1.GetUpperBound(0)
            ReDim MyD2(0 To top)
            For i As Integer = 0 To top
                MyD2(i) = MyD1(i).ToOADate
            Next
        End Sub

#End Region
        ''' <summary>
        ''' Plots Da. The legend shows the reading's aDate text as stored, without MyPrefs
        ''' formatting or a correction suffix. No warning levels are added.
        ''' </summary>
        Shared Sub GenerateGraphsTrueAA(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            If MyIN.IsHorizontalInclinometer = False Then
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            ' New String(ToCharArray) builds a separate string with the same
                            ' characters as aDate.
                            GraphC = New GraphCurve(New String(MyIN.Readings(i).aDate.ToCharArray), MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Da, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    ' The title is lstr(12) with A-A'.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(12) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else  'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            GraphC = New GraphCurve(New String(MyIN.Readings(i).aDate.ToCharArray), MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Da, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.XAxisTitle = SiteMasterLangFile.lstr(12) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        GraphC = New GraphCurve(New String(MyIN.Readings(i).aDate.ToCharArray), MyIN.Readings(i).MyColor,
                                             MyIN.Readings(i).Z, MyIN.Readings(i).Da)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(12) & " A-A' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If

            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub

        ''' <summary>
        ''' The Db counterpart of GenerateGraphsTrueAA.
        ''' </summary>
        Shared Sub GenerateGraphsTrueBB(ByRef gr As CorrelationValuePicker, ByRef MyIN As Inclino)

            On Error Resume Next
            gr.clearCurves()
            Dim GraphC As GraphCurve = Nothing
            If MyIN.IsHorizontalInclinometer = False Then
                If MyIN.ReportDepths = False Then
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            GraphC = New GraphCurve(New String(MyIN.Readings(i).aDate.ToCharArray), MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Db, MyIN.Readings(i).EL)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                    ' The title is lstr(12) with B-B'.
                    gr.XAxisTitle = SiteMasterLangFile.lstr(12) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(0) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                Else  'Depths
                    For i = 0 To MyIN.Readings.GetUpperBound(0)
                        If MyIN.Readings(i).isIncluded = True Then
                            GraphC = Nothing
                            GraphC = New GraphCurve(New String(MyIN.Readings(i).aDate.ToCharArray), MyIN.Readings(i).MyColor,
                                                MyIN.Readings(i).Db, MyIN.Readings(i).Z)
                            GraphC.Width = MyIN.Readings(i).MyLineWidth
                            GraphC.Symbol = MyIN.Readings(i).MyMarker
                            GraphC.ShowMarker = True
                            AdjustMarkerSize(MyIN, GraphC)
                            gr.addCurve(GraphC)
                        End If
                    Next
                    gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
                    gr.XAxisTitle = SiteMasterLangFile.lstr(12) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                    gr.YAxisTitle = SiteMasterLangFile.lstr(1) & " (" & UnitDescribeString(MySite.UnitsDepth) & ")"
                End If
            Else  'Horizontal Inclinometer
                For i = 0 To MyIN.Readings.GetUpperBound(0)
                    If MyIN.Readings(i).isIncluded = True Then
                        GraphC = Nothing
                        GraphC = New GraphCurve(New String(MyIN.Readings(i).aDate.ToCharArray), MyIN.Readings(i).MyColor,
                                             MyIN.Readings(i).Z, MyIN.Readings(i).Db)
                        GraphC.Width = MyIN.Readings(i).MyLineWidth
                        GraphC.Symbol = MyIN.Readings(i).MyMarker
                        GraphC.ShowMarker = True
                        AdjustMarkerSize(MyIN, GraphC)
                        gr.addCurve(GraphC)
                    End If
                Next
                gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
                gr.YAxisTitle = SiteMasterLangFile.lstr(12) & " B-B' (" & UnitDescribeString(MySite.UnitsDx) & ")"
                gr.XAxisTitle = "x (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            End If
            gr.showSelectorOnly(True)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
        End Sub
        ''' <summary>
        ''' The inclinometer's MarkerSize overrides the site value. Zero or negative means unset,
        ''' and when both are unset the curve keeps its size. Site 7 with inclinometer 0 gives 7,
        ''' while inclinometer 4 gives 4 whatever the site value. Any failure leaves the size
        ''' unchanged.
        ''' </summary>
        Shared Sub AdjustMarkerSize(ByRef MyI As Inclino, ByRef c As GraphCurve)



            Try
                ' -1 means that no size has been chosen, and any positive value set below replaces
                ' it.
                Dim sz As Integer = -1
                If MySite.MarkerSize > 0 Then sz = MySite.MarkerSize
                ' This check comes after the site check, so a positive inclinometer size
                ' overwrites the site size.
                If MyI.MarkerSize > 0 Then sz = MyI.MarkerSize
                ' The size is written to the wrapped curve's symbol only when one of the two
                ' sources gave a positive value.
                If sz > 0 Then c.myCurve.Symbol.Size = sz
            Catch ex As Exception

            End Try
        End Sub
    End Class
    ''' <summary>
    ''' Renders the plan graphs onto a Graphics object that the caller supplies. It holds no state
    ''' and reads each graph's position from its container and the plan scale from MyG.
    ''' </summary>
    Public Class InclinoGraphContainerDrawing
        ''' <summary>
        ''' Draws every visible plan graph as a bitmap at its position and records the drawn
        ''' rectangle for hit testing. With OptUpdateDates set, the graphs are first rebuilt for
        ''' MyDate when that date has changed.
        ''' </summary>
        Shared Sub DrawContainersOnProjectPlan(ByRef g As Graphics, ByRef s2 As InclinoGraphContainerList, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer,
                                               ByRef MyDate As DateTime, ByRef OptUpdateDates As Boolean, ByRef MyS As Saite, ByRef MyI As ProjectInformation)
            ' Nothing is drawn for a missing or empty list, and MyDateBase is left untouched.
            If s2.Items Is Nothing Then Exit Sub
            If s2.Items.Count = 0 Then Exit Sub
            If OptUpdateDates = True Then
                ' Graphs are rebuilt only when the plan date differs from MyDateBase.
                ' UpdateGraphsOnDate stores the new date, so the next draw at the same date reuses
                ' the graphs as they are.
                If s2.MyDateBase.ToOADate <> MyDate.ToOADate Then s2.UpdateGraphsOnDate(MyDate, MyS, MyI)
            End If

            ' Items is enumerated with For Each, so the list must not change during the draw.
            ' UpdateGraphsOnDate above only rebuilds curves and neither adds nor removes items.
            For Each IGC As InclinoGraphContainer In s2.Items
                ' gc refers to the container's own graph object, so the detect path set below is
                ' stored where DetectedItems reads it.
                Dim gc As GraphContainer = IGC.MyGraph
                If gc.IsVisible Then
                    ' A failure for one container is swallowed, so the remaining containers are
                    ' still drawn.
                    Try
                        Dim rf As RectangleF

                        ' x and y hold plan coordinates, pixels or percentages depending on
                        ' PositionType. Any other value leaves rf at its default (0, 0), the
                        ' top-left of the drawing surface.
                        Select Case gc.PositionType
                            Case TypeOfPositionEnum.Coor
                                ' World Y grows upward and screen Y grows downward, so Y is
                                ' measured down from Ymax. With Ymax 100, y 80, ScaleY 2 and Zo 5
                                ' the result is 5 + 20 * 2 = 45.
                                rf.X = Xo + (gc.x - MyG.Xmin) * MyG.ScaleX
                                rf.Y = Zo + (MyG.Ymax - gc.y) * MyG.ScaleY
                            Case TypeOfPositionEnum.Position
                                ' Position uses x and y directly as pixels on the drawing surface
                                ' and ignores Xo, Zo and the plan scale.
                                rf.X = gc.x
                                rf.Y = gc.y
                            Case TypeOfPositionEnum.Percent
                                ' Percent of the plan width, measured from the left edge. With
                                ' Xmin 0, Xmax 200, ScaleX 2, Xo 10 and x 25 the result is 10 + 50
                                ' * 2 = 110.
                                rf.X = Xo + (MyG.Xmin + (MyG.Xmax - MyG.Xmin) * gc.x / 100 - MyG.Xmin) * MyG.ScaleX
                                ' Percent of the plan height, measured down from the top edge.
                                ' With Ymin 0, Ymax 100, ScaleY 2, Zo 5 and y 30 the result is 5 +
                                ' 30 * 2 = 65.
                                rf.Y = Zo + (MyG.Ymax - (MyG.Ymax - (MyG.Ymax - MyG.Ymin) * gc.y / 100)) * MyG.ScaleY
                        End Select
                        ' The bitmap is built from the container and the plan settings. A Nothing
                        ' result draws nothing, and the path for this graph stays empty.
                        Dim bmp1 As Bitmap = SensorConnectorDS_Drawing.GenerateGraphImageFromGraphContainer(gc, MyG)
                        ' The hit-test path is rebuilt on every draw from where the image actually
                        ' landed. If no bitmap is produced the path stays empty, and DetectedItems
                        ' cannot hit this graph.
                        gc.MyDetectPath.GRP = New GraphicsPath
                        If bmp1 IsNot Nothing Then
                            ' The image is placed with its top-left corner at the position
                            ' computed above.
                            g.DrawImage(bmp1, rf.Location.X, rf.Location.Y)
                            ' The hit rectangle takes its size from the rendered bitmap, not from
                            ' WidthPixels or HeightPixels, so it matches what was drawn.
                            rf.Width = bmp1.Width
                            rf.Height = bmp1.Height
                            gc.MyDetectPath.GRP.AddRectangle(rf)
                            ' The bitmap is disposed only after it has been drawn and its size
                            ' copied into rf, because the detect path keeps just the rectangle.
                            bmp1.Dispose()
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        End Sub

    End Class

End Module
End Namespace
