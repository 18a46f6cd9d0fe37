' Holds the saved settings of one chart panel: where it sits, its size in three unit systems, the
' curves it shows, the monitored items it belongs to and the date and y-axis limits. The date
' helpers read DateRangeType and, for the whole-range case, scan the curves' first and last x
' values, which are stored as OLE Automation dates. Lists of panels are written to XML and rebuilt
' from it through the same per-panel and per-curve routines. A shared detection routine hit-tests
' a point against every panel's DetectionPath and keeps each path's IsSelected flag in step with
' the result.
Imports System.Xml
Namespace DEEPEX2014
Public Module MOD_GraphContainer
#Region "GRAPH_CONTAINER_CLASSES"
    Public Class GraphContainer

        Public Title As String 'for unique identification of the graph container
        Public PositionType As Integer = 0  ' PositionType=0 X1,Y1, PositionType=1 X2,Y2 PositionType=2 X3,Y3
        Public Const Type_XY As Integer = 0 'use langton coords
        Public Const Type_Pixel As Integer = 1  'use pixel for position
        Public Const Type_ScreenPercent As Integer = 2  'use screen percent
        Public x, y As Double   'for langton version 
        Public DimensionType As Integer = 2
        Public WidthPixels As Double = 300
        Public HeightPixels As Double = 250

        Public WidthL As Double = 20
        Public HeightL As Double = 15

        Public WidthPercent As Double = 25
        Public HeightPercent As Double = 25

        Public xAxisIsDate As Boolean
        ''' <summary>
        ''' GetItemFromList searches these connectors, matching on both Tag_Monitoring and
        ''' Tag_MeasurementSet, to find which panel shows a given item.
        ''' </summary>
        Public ItemTagsOrIndexes As New List(Of MOD_AlertHistory.TopoPointConnector) 'for now

        '******* graph container needs graph curves

        Public Curves As New List(Of correlationControl.GraphCurve)

        ''' <summary>
        ''' Chooses how GetStartDate and GetEndDate compute the visible date window; must hold one
        ''' of the DateRange_ constants below.
        ''' </summary>
        Public DateRangeType As Integer = DateRange_ALL

        Public Const DateRange_ALL As Integer = 0
        Public Const DateRange_User As Integer = 1
        Public Const DateRange_Last30 As Integer = 2
        Public Const DateRange_Last60 As Integer = 3
        Public Const DateRange_Last90 As Integer = 4
        Public Const DateRange_Last180 As Integer = 5
        Public Const DateRange_Last365 As Integer = 6

        ''' <summary>
        ''' Used as the window start only when DateRangeType is DateRange_User; MyDate2 is the
        ''' matching end.
        ''' </summary>
        Public MyDate1 As Date 'starting date already will be exported
        Public MyDate2 As Date

        ''' <summary>
        ''' Persisted together with yMin and yMax so manual axis limits survive a save and reload.
        ''' </summary>
        Public YaxisLimitType As Integer = AxisAuto
        Public Const AxisAuto As Integer = 0
        Public Const AxisManualLimits As Integer = 1

        Public yMin, yMax As Double

        ''' <summary>
        ''' The detection routine at the end of the class writes IsSelected on this path for each
        ''' hit test.
        ''' </summary>
        Public MyDetectPath As New DetectionPath

        Public IsVisible As Boolean
        Public yTitle As String
        Public xTitle As String

        ''' <summary>
        ''' Turns a "last N days" range type into a start date counted back from MyDate. For
        ''' example, DateRange_Last60 gives MyDate minus 60 days. Any other value, including
        ''' DateRange_ALL and DateRange_User, keeps the default and subtracts one day.
        ''' </summary>
        Public Shared Function GetStartDateFromLast(ByRef MyDate As Date, ByRef DateRangeTyp As Integer) As Date
            Dim DaysToSubtract As Integer = 1
            Select Case DateRangeTyp
                Case DateRange_Last30
                    DaysToSubtract = 30
                Case DateRange_Last60
                    DaysToSubtract = 60
                Case DateRange_Last90
                    DaysToSubtract = 90
                Case DateRange_Last180
                    DaysToSubtract = 180
                Case DateRange_Last365
                    DaysToSubtract = 365
            End Select
            Return MyDate.AddDays(-DaysToSubtract)
        End Function

        ''' <summary>
        ''' For DateRange_ALL the start is the smallest first x value over all curves that have
        ''' data, read as an OLE Automation date. With curves starting at 40950 and 41000, it
        ''' returns Date.FromOADate(40950). If no curve has data, it falls back to 30 days before
        ''' MyDate.
        ''' </summary>
        Public Function GetStartDate(ByRef MyDate As Date) As Date
            Select Case DateRangeType
                Case DateRange_ALL
                    Dim AtLeastOne As Boolean
                    Dim my As Double
                    For Each c As correlationControl.GraphCurve In Curves
                        If Not c.xValues Is Nothing Then
                            If Not AtLeastOne Then
                                my = c.xValues(0)
                                AtLeastOne = True
                            Else
                                my = Math.Min(my, c.xValues(0))
                            End If
                        End If
                    Next
                    If AtLeastOne Then Return Date.FromOADate(my)
                    Return MyDate.AddDays(-30)
                Case DateRange_User
                    Return MyDate1
            End Select
            ' Reached for the Last30 to Last365 types, and for any unrecognised value, which the
            ' shared helper turns into one day back.
            Return GetStartDateFromLast(MyDate, DateRangeType)
        End Function

        ''' <summary>
        ''' Same rules as the other overload, except that for DateRange_ALL the caller supplies the
        ''' start instead of scanning the curves.
        ''' </summary>
        Public Function GetStartDate(ByRef MyDate As Date, ByRef MyDateStart As Date) As Date
            Select Case DateRangeType
                Case DateRange_ALL
                    Return MyDateStart
                Case DateRange_User
                    Return MyDate1
            End Select
            Return GetStartDateFromLast(MyDate, DateRangeType)
        End Function
        ''' <summary>
        ''' Mirrors GetStartDate. For DateRange_ALL it returns the largest last x value over all
        ''' curves, or MyDate when no curve has data. For DateRange_User it returns MyDate2, and for
        ''' every "last N days" type the window ends at MyDate itself.
        ''' </summary>
        Public Function GetEndDate(ByRef MyDate As Date) As Date
            Select Case DateRangeType
                Case DateRange_ALL
                    Dim AtLeastOne As Boolean
                    Dim my As Double
                    For Each c As correlationControl.GraphCurve In Curves
                        If Not c.xValues Is Nothing Then
                            Dim xmax As Integer = c.xValues.GetUpperBound(0)
                            If Not AtLeastOne Then
                                my = c.xValues(xmax)
                                AtLeastOne = True
                            Else
                                my = Math.Max(my, c.xValues(xmax))
                            End If
                        End If
                    Next
                    If AtLeastOne Then Return Date.FromOADate(my)
                    Return MyDate
                Case DateRange_User
                    Return MyDate2
                Case Else
                    Return MyDate
            End Select

        End Function

        ''' <summary>
        ''' Returns the first panel, in list order, that has a connector matching both tags of
        ''' TOPO_TO_MATCH. It returns Nothing for a Nothing or empty list, or when no panel matches.
        ''' </summary>
        Public Shared Function GetItemFromList(ByRef TOPO_TO_MATCH As MOD_AlertHistory.TopoPointConnector, ByRef L As List(Of GraphContainer)) As GraphContainer
            If L Is Nothing Then
                Return Nothing
            ElseIf L.Count = 0 Then
                Return Nothing
            Else
                For Each g As GraphContainer In L
                    For Each t As MOD_AlertHistory.TopoPointConnector In g.ItemTagsOrIndexes
                        If t.Tag_Monitoring = TOPO_TO_MATCH.Tag_Monitoring Then
                            If t.Tag_MeasurementSet = TOPO_TO_MATCH.Tag_MeasurementSet Then
                                Return g
                            End If
                        End If
                    Next
                Next
                Return Nothing
            End If
        End Function

#Region "GRAPH_CONTAINER_FILE_EXPORT_IMPORT"

        ''' <summary>
        ''' Writes one wrapper element tagged ID="List" and one GRAPHCONTAINER child per panel. The
        ''' counter starts at -1 so the first panel gets ID 0, the second 1, and so on.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of GraphContainer),
                                             Optional ByRef GENNAME As String = "GRAPHCONTAINERLIST")
            Dim c As Integer = -1
            w.WriteStartElement(GENNAME)

            w.WriteAttributeString("ID", "List")
            For Each t As GraphContainer In L
                c = c + 1
                t.WriteToXML(w, c, GENNAME:="GRAPHCONTAINER")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the caller's list with a fresh one, so any earlier contents are dropped. Only
        ''' GRAPHCONTAINER children become panels; ReadXML fills each new panel from its child
        ''' elements.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of GraphContainer))

            L = New List(Of GraphContainer)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "GRAPHCONTAINER"
                        Dim newG As New GraphContainer
                        newG.ReadXML(w.ChildNodes)
                        L.Add(newG)
                    Case Else
                        'unknown datas ? do nothing.
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Numbers and booleans are turned into element text by Visual Basic's implicit conversion,
        ''' and ReadXML parses them back with CInt, CDbl and CBool. Both follow the current culture,
        ''' so text written under one number format must be read under a compatible one.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "GRAPHCONTAINER")

            w.WriteStartElement(GENNAME)

            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Title", Title)
            w.WriteElementString("PositionType", PositionType)
            w.WriteElementString("x", x)
            w.WriteElementString("y", y)
            w.WriteElementString("DimensionType", DimensionType)
            w.WriteElementString("WidthPixels", WidthPixels)
            w.WriteElementString("HeightPixels", HeightPixels)
            w.WriteElementString("WidthL", WidthL)
            w.WriteElementString("HeightL", HeightL)
            w.WriteElementString("WidthPercent", WidthPercent)
            w.WriteElementString("HeightPercent", HeightPercent)
            w.WriteElementString("xAxisIsDate", xAxisIsDate)
            ' The connector list is nested under its own ItemTagsOrIndexes element, which ReadXML
            ' passes to TopoPointConnector.ReadXMLlist.
            TopoPointConnector.WriteXMLlist(w, ItemTagsOrIndexes, "ItemTagsOrIndexes")

            ' Each curve is written as a GraphCurve element with its x and y arrays included,
            ' numbered from 0 like the panels.
            Dim c As Integer = -1
            For Each t As correlationControl.GraphCurve In Curves

                c = c + 1
                CorrelationCurveToXML(w, t, c, True)
            Next
            w.WriteElementString("DateRangeType", DateRangeType)

            ' Dates are stored as OLE Automation day numbers so they round-trip through
            ' Date.FromOADate on reading.
            w.WriteElementString("MyDate1", MyDate1.ToOADate)
            w.WriteElementString("MyDate2", MyDate2.ToOADate)

            w.WriteElementString("YaxisLimitType", YaxisLimitType)

            w.WriteElementString("yMin", yMin)
            w.WriteElementString("yMax", yMax)
            w.WriteElementString("IsVisible", IsVisible)
            w.WriteElementString("yTitle", yTitle)
            w.WriteElementString("xTitle", xTitle)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Dispatches on element name, so field order in the file does not matter. Elements that
        ''' are absent leave the field's current value, such as the declared defaults on a new
        ''' panel. Every GraphCurve element is appended to Curves in document order.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "Title"
                        Title = w.InnerText
                    Case "PositionType" 'PositionType=0 X1,Y1, PositionType=1 X2,Y2 PositionType=2 X3,Y3
                        PositionType = CInt(w.InnerText)
                    Case "x"
                        x = CDbl(w.InnerText)
                    Case "y"
                        y = CDbl(w.InnerText)
                    Case "DimensionType"
                        DimensionType = CInt(w.InnerText)
                    Case "WidthPixels"
                        WidthPixels = CDbl(w.InnerText)
                    Case "HeightPixels"
                        HeightPixels = CDbl(w.InnerText)
                    Case "WidthL"
                        WidthL = CDbl(w.InnerText)
                    Case "HeightL"
                        HeightL = CDbl(w.InnerText)
                    Case "WidthPercent"
                        WidthPercent = CDbl(w.InnerText)
                    Case "HeightPercent"
                        HeightPercent = CDbl(w.InnerText)
                    Case "xAxisIsDate"
                        xAxisIsDate = CBool(w.InnerText)
                    Case "ItemTagsOrIndexes"
                        TopoPointConnector.ReadXMLlist(w.ChildNodes, ItemTagsOrIndexes)
                    Case "GraphCurve"
                        Curves.Add(CorrelationCurveFromXML(w.ChildNodes))


                    Case "DateRangeType"
                        DateRangeType = CInt(w.InnerText)
                    Case "MyDate1"
                        Dim myy As Double = CDbl(w.InnerText)
                        MyDate1 = Date.FromOADate(myy)
                    Case "MyDate2"
                        Dim myy As Integer = CInt(w.InnerText)
                        MyDate2 = Date.FromOADate(w.InnerText)

                    Case "YaxisLimitType"
                        YaxisLimitType = CInt(w.InnerText)
                    Case "yMin"
                        yMin = CDbl(w.InnerText)
                    Case "yMax"
                        yMax = CDbl(w.InnerText)
                    Case "IsVisible"

                        IsVisible = CBool(w.InnerText)
                    Case "yTitle"
                        yTitle = w.InnerText
                    Case "xTitle"
                        xTitle = w.InnerText

                    Case Else
                        'skip if its not in this list.
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Saves a curve's style: the symbol as its enum name, the colour as a packed ARGB integer,
        ''' and the marker and width. When OptStoreData is set, each data array is also written, but
        ''' only if it is not Nothing.
        ''' </summary>
        Private Shared Sub CorrelationCurveToXML(ByRef w As Xml.XmlWriter, ByRef c As correlationControl.GraphCurve, ByRef ID As String, ByVal OptStoreData As Boolean)
            w.WriteStartElement("GraphCurve")

            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CurveName", c.CurveName)
            w.WriteElementString("Symbol", c.Symbol.ToString)
            w.WriteElementString("CurveColor", c.CurveColor.ToArgb)
            w.WriteElementString("ShowMarker", c.ShowMarker)
            w.WriteElementString("Width", c.Width)

            If OptStoreData Then
                If Not c.xValues Is Nothing Then
                    Call MOD_XML.WriteDoubleArrayToXM(w, "xValues", c.xValues, "xVals")
                End If
                If Not c.yValues Is Nothing Then
                    Call MOD_XML.WriteDoubleArrayToXM(w, "yValues", c.yValues, "yVals")
                End If
            End If


            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Collects every field first because the GraphCurve constructor needs the name, colour and
        ''' both arrays together. An array whose element is missing stays Nothing, a missing width
        ''' stays 0, and a missing colour stays the default Color.
        ''' </summary>
        Public Shared Function CorrelationCurveFromXML(ByRef wl As XmlNodeList) As correlationControl.GraphCurve
            Dim w As Xml.XmlNode
            Dim CurveName As String
            Dim CurveColor As System.Drawing.Color
            Dim Symbol As String
            Dim ShowMarker As Boolean
            Dim width As Integer
            Dim xvals() As Double
            Dim yvals() As Double

            For Each w In wl
                Select Case w.LocalName
                    Case "CurveName"
                        CurveName = w.InnerText
                    Case "Symbol"
                        Symbol = w.InnerText
                    Case "CurveColor"
                        ' The ARGB integer written by Color.ToArgb, so FromArgb restores the same
                        ' colour including alpha.
                        Dim MyArgInt As Integer = CInt(w.InnerText)
                        CurveColor = Drawing.Color.FromArgb(MyArgInt)
                    Case "ShowMarker"
                        ShowMarker = w.InnerText
                    Case "Width"
                        width = CInt(w.InnerText)

                    Case "xValues"
                        Call MOD_XML.ReadDoubleArrayFromXML(w, xvals)
                    Case "yValues"
                        Call MOD_XML.ReadDoubleArrayFromXML(w, yvals)

                    Case Else

                        'unknown datas ? do nothing.

                End Select
            Next
            Dim g As New correlationControl.GraphCurve(CurveName, CurveColor, xvals, yvals)

            ' Maps the stored enum name back to the ZedGraph symbol. A missing or unrecognised
            ' name leaves whatever symbol the constructor set.
            Select Case Symbol
                Case "VDash"
                    g.Symbol = ZedGraph.SymbolType.VDash
                Case "HDash"
                    g.Symbol = ZedGraph.SymbolType.HDash
                Case "None"
                    g.Symbol = ZedGraph.SymbolType.None
                Case "Circle"
                    g.Symbol = ZedGraph.SymbolType.Circle
                Case "XCross"
                    g.Symbol = ZedGraph.SymbolType.XCross
                Case "Default"
                    g.Symbol = ZedGraph.SymbolType.Default
                Case "Diamond"
                    g.Symbol = ZedGraph.SymbolType.Diamond
                Case "TriangleDown"
                    g.Symbol = ZedGraph.SymbolType.TriangleDown
                Case "Triangle"
                    g.Symbol = ZedGraph.SymbolType.Triangle
                Case "Plus"
                    g.Symbol = ZedGraph.SymbolType.Plus
                Case "Square"
                    g.Symbol = ZedGraph.SymbolType.Square
                Case "Star"
                    g.Symbol = ZedGraph.SymbolType.Star
                Case "UserDefined"
                    g.Symbol = ZedGraph.SymbolType.UserDefined
            End Select
            g.ShowMarker = ShowMarker
            g.Width = width


            Return g
        End Function

#End Region
#Region "DETECTION_ROUTINES"
        ''' <summary>
        ''' Hit-tests the point against every panel's detection path and returns the zero-based
        ''' indexes of those that contain it. With three panels and a point inside the first and
        ''' third, the result is {0, 2}. Each path's IsSelected is overwritten with its result.
        ''' changeHasOccured is only ever set to True, never reset, so the caller must pass False to
        ''' learn whether any selection flipped.
        ''' </summary>
        Public Shared Function GraphsContainerDetectionPathStatus(ByRef myx As Integer, ByRef MyY As Integer, ByRef T As List(Of GraphContainer),
                  Optional ByRef changeHasOccured As Boolean = False) As List(Of Integer)

            GraphsContainerDetectionPathStatus = New List(Of Integer)
            If T.Count > 0 Then
                Dim Index As Integer = -1
                For Each t1 As GraphContainer In T
                    Index += 1
                    Dim myBool As Boolean = t1.MyDetectPath.IsDetected(myx, MyY)
                    If myBool = True Then GraphsContainerDetectionPathStatus.Add(Index)
                    If myBool <> t1.MyDetectPath.IsSelected Then changeHasOccured = True
                    t1.MyDetectPath.IsSelected = myBool
                Next
            End If
        End Function

#End Region
    End Class
#End Region

End Module
End Namespace
