' Builds ZedGraph curves from sensor collections and either draws them on a CorrelationValuePicker
' or returns them to a caller. Each time-series Update method first sets up the X axis. It then
' walks the list and keeps collections of one GeneralType that are active or included. Each kept
' collection's OLE dates are paired with a Y series chosen by TYPE_GRAPH. Afterwards the method
' sets titles, zooms out, repaints, and adds alert lines found by ListOfApplicableAlerts. The
' on-date methods instead build one depth-sorted profile per collection from the reading found at
' a date. Alert lines read the X scale, so they must follow the zoom-out, and the Y axis reversal
' is pane state that the profiles set.
Namespace DEEPEX2014
''' <summary>
''' Only the nested SensorGraphGenerator class lives in this module, and callers reach its Shared
''' members through that class name.
''' </summary>
Module MOD_SENSOR_GRAPHS

#Region "SENSOR GRAPH CLASS"
    ''' <summary>
    ''' Builds ZedGraph curves for sensor collections. The Update methods draw every matching
    ''' collection in a list onto a CorrelationValuePicker and set its axis titles. The Generate
    ''' methods build the curves for a single collection and return them without touching any
    ''' control. All members are Shared.
    ''' </summary>
    Public Class SensorGraphGenerator
        ''' <summary>
        ''' These values select the graph type passed in as TYPE_GRAPH. Several of them are also
        ''' used elsewhere in this class as channel types or result indices: TYPE_WATER_LEVEL,
        ''' TYPE_FORCE, TYPE_STRAIN, TYPE_STRESS_3D, TYPE_PRESSURE, TYPE_PRESSURE_DELTA and
        ''' TYPE_EXTENSOMETER_DX. Renumbering one of them therefore also changes which channels or
        ''' results those lookups read.
        ''' </summary>
        Public Const TYPE_TEMPERATURE = 0
        ''' <summary>
        ''' UpdateThermalStringGraphOnDate matches the literal 1 rather than this name.
        ''' ListOfApplicableAlerts gives this graph type no unit types, so temperature-delta graphs
        ''' of every sensor kind end up with no alert lines.
        ''' </summary>
        Public Const TYPE_TEMPERATURE_DELTA = 1
        ''' <summary>
        ''' The combined tilt view reads processed result 0 rather than a delta slot. Its alert
        ''' rules accept only alerts whose unit type is tilt.
        ''' </summary>
        Public Const TYPE_TILTMETER_DELTA_COMB = 2
        ''' <summary>
        ''' The a-axis view reads delta result 1. For alerts it shares the tilt unit type with the
        ''' b-axis, combined and 3D combined views.
        ''' </summary>
        Public Const TYPE_TILTMETER_DELTA_Aaxis = 3
        ''' <summary>
        ''' The b-axis view reads delta result 2 and otherwise follows the a-axis view in naming,
        ''' styling and alert rules.
        ''' </summary>
        Public Const TYPE_TILTMETER_DELTA_Baxis = 4
        ''' <summary>
        ''' The direction view reads processed result 1. It is one of the graph types whose case in
        ''' ListOfApplicableAlerts adds no unit type, so it never shows alert lines.
        ''' </summary>
        Public Const TYPE_TILTMETER_DELTA_DIR = 5
        ''' <summary>
        ''' The load-cell force view draws one curve for each channel whose TYPE is 3, so one
        ''' collection can add several curves. Alerts for it must have the force unit type.
        ''' </summary>
        Public Const TYPE_LOADCELL_FORCE = 6
        ''' <summary>
        ''' The delta form uses the same type-3 channels as the force view but reads their delta
        ''' series. It gets no alert lines, because its alert case adds no unit type.
        ''' </summary>
        Public Const TYPE_LOADCELL_FORCE_DELTA = 7
        ''' <summary>
        ''' Besides crack meters, this value selects the displacement view of convergence meters and
        ''' displacement meters and the raw view of rebar gauges. Alerts for all of those views must
        ''' have the length unit type.
        ''' </summary>
        Public Const TYPE_CRACKMETER_DX = 8
        ''' <summary>
        ''' Besides the pressure graph, this value is one of the channel TYPE values that mark
        ''' stress channels. It is also one of the keys used to gather channels for the 3D stress
        ''' profile.
        ''' </summary>
        Public Const TYPE_PRESSURE = 9
        ''' <summary>
        ''' Besides the pressure delta graph, this value is passed as a channel key to
        ''' ReturnMatchingSensorIndexList in the 3D stress profile.
        ''' </summary>
        Public Const TYPE_PRESSURE_DELTA = 10
        ''' <summary>
        ''' Besides the extensometer displacement view, this value is one of the three channel TYPE
        ''' values that mark stress channels in 3D stress collections.
        ''' </summary>
        Public Const TYPE_EXTENSOMETER_DX = 11
        ''' <summary>
        ''' The total view takes its curves from processed results matching result 3 rather than
        ''' from channels. Its alert rules are the same as those of TYPE_EXTENSOMETER_DX.
        ''' </summary>
        Public Const TYPE_EXTENSOMETER_DX_TOTAL = 12
        ''' <summary>
        ''' This value selects the 3D stress graph and is also the channel TYPE that marks
        ''' water-level channels. Renumbering it changes which channels the water-level graphs draw.
        ''' </summary>
        Public Const TYPE_STRESS_3D = 13
        ''' <summary>
        ''' This value selects the rebar strain view and is also the channel key that
        ''' ReturnMatchingSensorIndexList uses for slough profiles.
        ''' </summary>
        Public Const TYPE_STRAIN = 14
        ''' <summary>
        ''' This value selects the rebar force view and is also the channel key that
        ''' ReturnMatchingSensorIndexList uses for rebar on-date profiles.
        ''' </summary>
        Public Const TYPE_FORCE = 15
        ''' <summary>
        ''' Selects the water-level view of collections whose GeneralType is
        ''' BOREHOLE_TYPE_WATER_LEVEL. Alerts for that view must have UNIT_TYPE 3.
        ''' </summary>
        Public Const TYPE_WATER_LEVEL = 16
        ''' <summary>
        ''' The water-level delta view uses the same channels as the value view and never gets alert
        ''' lines.
        ''' </summary>
        Public Const TYPE_WATER_LEVEL_DELTA = 17
        ''' <summary>
        ''' Used only by the slough graphs. There it is the one case in which the on-date profile
        ''' fills its arrays, from raw readings.
        ''' </summary>
        Public Const TYPE_ON_OFF = 18
        ''' <summary>
        ''' The z-axis view reads the delta result whose index equals TYPE_WATER_LEVEL and gets no
        ''' alert lines.
        ''' </summary>
        Public Const TYPE_TILTMETER_DELTA_Z = 19
        ''' <summary>
        ''' The 3D combined tilt view reads processed result 8. Like the other combined and
        ''' single-axis tilt views, it accepts alerts with the tilt unit type.
        ''' </summary>
        Public Const TYPE_TILTMETER_DELTA_COMB_3D = 20
        ''' <summary>
        ''' The three channel graph types are used only by UpdateSensorGenericGraphs, which adds no
        ''' alert lines. ListOfApplicableAlerts also gives them no unit types.
        ''' </summary>
        Public Const TYPE_CHANNEL_RAW_DATA = 21
        ''' <summary>
        ''' The channel values view reads ReturnChannelResultValueArray for each channel and adds
        ''' one curve per channel with data.
        ''' </summary>
        Public Const TYPE_CHANNEL_VALUES = 22
        ''' <summary>
        ''' The channel delta view reads ReturnChannelResultDeltaArray and marks each curve name
        ''' with the capital delta.
        ''' </summary>
        Public Const TYPE_CHANNEL_DELTA = 23


#Region "TILTMETER GRAPHS"
        ''' <summary>
        ''' Draws one curve per tiltmeter collection that is active, or per every tiltmeter
        ''' collection when IncludeAll is True. With OptClearGraphs False, curves from earlier calls
        ''' stay on the graph and the new ones are added beside them.
        ''' </summary>
        Public Shared Function UpdateTiltMeterGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' On Error Resume Next skips any statement that throws and continues with the next
            ' one. A failing collection therefore does not stop the others, and the titles, zoom
            ' and alert lines at the end still run.
            On Error Resume Next
            ' With OptClearGraphs False, alert lines from an earlier call also remain, because
            ' they were added as curves and only clearCurves removes curves.
            If OptClearGraphs = True Then gr.clearCurves()
            ' The time series put OLE Automation dates on X, so the axis is typed as Date before
            ' any curve is added.
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            ' This clears only text and shape objects. Curves are removed only through clearCurves
            ' above.
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            ' Magnitude is fixed rather than automatic, so ZedGraph does not pick a power-of-ten
            ' factor for the axis, and IsOmitMag keeps any factor out of the title.
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            ' tDataX and tDataY are reused across collections. tDataX is refilled by
            ' PassDateToDouble on every pass, and tDataY is reset below before each case.
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' The default title applies to every tilt case. Only the two temperature cases replace
            ' it with Temperature.
            Dim sTitle As String = "Tilt or Change in Tilt (deg.)"
            ' n_temp is shared across the loop, but every case that sets tDataY also sets it, so a
            ' curve never carries another collection's name.
            Dim n_temp As String

            ' Curves are added in the order of L, so the first matching collection in the list
            ' adds its curve first.
            For Each S In L
                ' Collections of any other GeneralType in L are passed over without reading their
                ' data.
                If S.GeneralType = BOREHOLE_TYPE_TILTMETER Then
                    ' With IncludeAll False, a collection whose IsActive is False is left off the
                    ' graph entirely, and its alert tags are still searched later.
                    If S.IsActive = True Or IncludeAll = True Then
                        ' PassDateToDouble fills tDataX through its ByRef argument. If it leaves
                        ' tDataX as Nothing, the collection is skipped.
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            ' Clearing tDataY on each pass keeps the previous collection's series
                            ' from being plotted against this collection's dates when no case
                            ' assigns a new one.
                            tDataY = Nothing
                            ' A TYPE_GRAPH with no case here leaves tDataY as Nothing, so this
                            ' collection adds no curve.
                            Select Case TYPE_GRAPH
                                Case TYPE_TEMPERATURE
                                    ' For tiltmeters, temperature is result slot 0. Crack meters,
                                    ' pressure cells, displacement meters and 3D stress
                                    ' collections read temperature from slot 6 instead.
                                    tDataY = S.ReturnResultValueArray(0)
                                    n_temp = S.Name & "-Temp"
                                    sTitle = "Temperature"
                                Case TYPE_TEMPERATURE_DELTA
                                    ' The delta temperature name appends the lower-case delta
                                    ' straight after the collection name, with no dash before it.
                                    tDataY = S.ReturnResultDeltaArray(0)
                                    n_temp = S.Name & GREEK_DELTA & "-Temp"
                                    sTitle = "Temperature"
                                Case TYPE_TILTMETER_DELTA_COMB
                                    ' The combined view reads the processed list, while the
                                    ' a-axis, b-axis and z-axis views read the delta list.
                                    tDataY = S.ReturnProcessedResultArray(0)
                                    n_temp = S.Name & "-" & GREEK_DELTA & GREEK_THETA
                                Case TYPE_TILTMETER_DELTA_COMB_3D
                                    ' The 3D combined view reads processed result 8 and adds the
                                    ' 3D suffix, so its curve name differs from the plain combined
                                    ' view only at the end.
                                    tDataY = S.ReturnProcessedResultArray(8)
                                    n_temp = S.Name & "-" & GREEK_DELTA & GREEK_THETA & "3D"
                                Case TYPE_TILTMETER_DELTA_Aaxis
                                    tDataY = S.ReturnResultDeltaArray(1)
                                    n_temp = S.Name & "-" & GREEK_DELTA & "a-axis"
                                Case TYPE_TILTMETER_DELTA_Baxis
                                    tDataY = S.ReturnResultDeltaArray(2)
                                    n_temp = S.Name & "-" & GREEK_DELTA & "b-axis"
                                Case TYPE_TILTMETER_DELTA_Z
                                    ' The value of TYPE_WATER_LEVEL is used as the result index
                                    ' for the z axis. Renumbering that constant changes which
                                    ' delta series is plotted here.
                                    tDataY = S.ReturnResultDeltaArray(TYPE_WATER_LEVEL)
                                    n_temp = S.Name & "-" & GREEK_DELTA & "z-axis"
                                Case TYPE_TILTMETER_DELTA_DIR
                                    ' Direction comes from processed result 1, so it shares the
                                    ' processed list with the combined views rather than using the
                                    ' delta list.
                                    tDataY = S.ReturnProcessedResultArray(1)
                                    n_temp = S.Name & "-dir."
                            End Select

                            ' A missing series adds no curve, and the loop goes on to the next
                            ' collection.
                            If tDataY IsNot Nothing Then
                                ' The dates and the chosen series become the X and Y of one curve
                                ' in the collection's own colour. The Y array is expected to line
                                ' up with the dates entry by entry.
                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                ' Tiltmeter curves always get width 1 with markers shown. Unlike
                                ' load cells, no channel or collection LineWidth is read here.
                                MM.Width = 1
                                MM.Symbol = S.MyMarker
                                MM.ShowMarker = True
                                gr.addCurve(MM)
                            End If
                        End If
                    End If
                End If
            Next
            ' sTitle keeps whatever the last matching case set; only the temperature cases replace
            ' the tilt title.
            gr.YAxisTitle = sTitle
            ' The X title is entry 9 of lstr, the same entry that every time-series Update method
            ' in this class uses.
            gr.XAxisTitle = lstr(9)
            ' The picker's min/max check and selector-only mode are switched on after all data
            ' curves are added, as in the other Update methods.
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            ' ZoomOutAll drops any user zoom so that the axes fit the curves just added.
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            ' The curve selector is shown so that each added curve can be picked by name.
            gr.cmbCurves.Visible = True
            ' The selector lists the curves but cannot be typed into.
            gr.cmbCurves.Editable = False
            ' The pane is repainted before alert lines are added because those lines take their
            ' ends from XAxis.Scale.Min and Max. They have to follow the zoom-out and this
            ' repaint, or they would span the range left over from the earlier graph.
            gr.Refresh()
            ' For tiltmeters, the alert lookup gives temperature-unit alerts for TYPE_TEMPERATURE
            ' and tilt-unit alerts for the combined, a-axis, b-axis and 3D combined views.
            ' Direction, z-axis and temperature delta get none.
            gr.Invalidate()
            ' Alert thresholds for tiltmeters are added as extra horizontal curves after the data
            ' curves.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_TILTMETER)
            ' This second repaint shows the alert lines.
            gr.Refresh()
            ' Refresh repaints at once and Invalidate asks for a later paint. The same pair
            ' follows the alert lines so that they appear.
            gr.Invalidate()
        End Function


        ''' <summary>
        ''' Returns one curve for a single collection, or Nothing when the collection has no dates,
        ''' TYPE_GRAPH has no case, or the result array is missing. Unlike the update method, it
        ''' does not check IsActive or GeneralType. yAxisText is ByRef and only the temperature
        ''' cases change it; otherwise the caller's text is kept.
        ''' </summary>
        Public Shared Function GenerateTiltMeterGraph(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String, Optional ByRef OverrideMarkerStyle As Integer = -1) As DEEPEX2014.correlationControl.GraphCurve
            ' MM stays Nothing unless a series is found, and Nothing is what the final return
            ' hands back.
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim tDataX() As Double, tDataY() As Double
            Dim s_temp As String
            ' This method sets no error handler, so an exception from PassDateToDouble or a result
            ' lookup reaches the caller instead of being skipped.
            s.PassDateToDouble(tDataX)
            MM = Nothing
            If tDataX IsNot Nothing Then
                ' tDataY starts as Nothing, so an unmatched TYPE_GRAPH leads to the Nothing
                ' return.
                tDataY = Nothing
                ' The cases and result slots match UpdateTiltMeterGraphs one for one, so changing
                ' a slot means changing it in both methods.
                Select Case TYPE_GRAPH
                    Case TYPE_TEMPERATURE
                        tDataY = s.ReturnResultValueArray(0)
                        s_temp = s.Name & "-Temp"
                        ' yAxisText is passed ByRef, so setting it here changes the caller's
                        ' variable even before the series is checked.
                        yAxisText = "Temperature"
                    Case TYPE_TEMPERATURE_DELTA
                        tDataY = s.ReturnResultDeltaArray(0)
                        s_temp = s.Name & GREEK_DELTA & "-Temp"
                        yAxisText = "Temperature"
                    Case TYPE_TILTMETER_DELTA_COMB
                        tDataY = s.ReturnProcessedResultArray(0)
                        s_temp = s.Name & "-" & GREEK_DELTA & GREEK_THETA
                    Case TYPE_TILTMETER_DELTA_COMB_3D
                        tDataY = s.ReturnProcessedResultArray(8)
                        s_temp = s.Name & "-" & GREEK_DELTA & GREEK_THETA & "3D"
                    Case TYPE_TILTMETER_DELTA_Aaxis
                        tDataY = s.ReturnResultDeltaArray(1)
                        s_temp = s.Name & "-" & GREEK_DELTA & "a-axis"
                    Case TYPE_TILTMETER_DELTA_Baxis
                        tDataY = s.ReturnResultDeltaArray(2)
                        s_temp = s.Name & "-" & GREEK_DELTA & "b-axis"
                    Case TYPE_TILTMETER_DELTA_Z
                        tDataY = s.ReturnResultDeltaArray(TYPE_WATER_LEVEL)
                        s_temp = s.Name & "-" & GREEK_DELTA & "z-axis"
                    Case TYPE_TILTMETER_DELTA_DIR
                        tDataY = s.ReturnProcessedResultArray(1)
                        s_temp = s.Name & "-dir."
                End Select
                ' A missing series skips the return and falls through to Return Nothing, while
                ' yAxisText may already have been changed.
                If tDataY IsNot Nothing Then
                    MM = New DEEPEX2014.correlationControl.GraphCurve(s_temp, s.MyColor, tDataX, tDataY)
                    MM.Width = 1
                    ' The collection's marker is set first and may be replaced by the override
                    ' just below.
                    MM.Symbol = s.MyMarker
                    ' The default of -1 keeps the collection's marker; any value of 0 or more
                    ' replaces it.
                    If OverrideMarkerStyle >= 0 Then
                        MM.Symbol = OverrideMarkerStyle
                    End If
                    MM.ShowMarker = True
                    ' The curve is returned without being added to any control, so the caller
                    ' places it and sets the axis.
                    Return MM
                End If
            End If
            Return Nothing
        End Function
#End Region

#Region "LOADCELL GRAPHS"
        ''' <summary>
        ''' Temperature draws one curve from result slot 0. Force and force delta draw one curve per
        ''' channel whose TYPE is 3, so a single collection can add several curves.
        ''' </summary>
        Public Shared Function UpdateLoadCellGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' As in the tilt method, a failing statement is skipped. That includes the nested
            ' channel loops, so one bad channel does not stop later channels or the alert lines.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' The default title survives only when no temperature case ran and no type-3 channel
            ' was read, for example when no collection had dates.
            Dim sTitle As String = "Force"


            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_LOADCELL Then
                    If S.IsActive = True Or IncludeAll = True Then
                        ' The dates are read once per collection, and every channel curve of that
                        ' collection is plotted against them.
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            Dim n_temp As String
                            ' Resetting tDataY means an unmatched TYPE_GRAPH draws nothing for
                            ' this collection, rather than reusing an earlier series.
                            tDataY = Nothing
                            Select Case TYPE_GRAPH
                                Case TYPE_TEMPERATURE
                                    ' Load-cell temperature is result slot 0, as for tiltmeters.
                                    tDataY = S.ReturnResultValueArray(0)
                                    n_temp = S.Name & "-Temp"
                                    sTitle = "Temperature"

                                    ' For temperature, the style comes from the channel matching
                                    ' result 0 when that channel has its own graph settings, and
                                    ' from the collection otherwise.
                                    Dim lCurv As MOD_TiltMeter.SensorChannel = S.ReturnMathcingSensorChannel(0)
                                    ' The channel lookup runs before this check, but a missing
                                    ' series still adds no curve, whichever style would apply.
                                    If tDataY IsNot Nothing Then

                                        If lCurv IsNot Nothing Then
                                            ' HasGraphSettings decides whether the channel's
                                            ' colour, width and marker override the collection's.
                                            If lCurv.HasGraphSettings = True Then

                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, lCurv.MyColor, tDataX, tDataY)
                                                ' The width is never below 1. A LineWidth of 0 gives
                                                ' 1, and CInt rounds halves to even, so 2.5 gives 2
                                                ' while 2.6 gives 3.
                                                MM.Width = CInt(Math.Max(lCurv.LineWidth, 1))
                                                MM.Symbol = lCurv.MyMarker
                                                MM.ShowMarker = True

                                            Else

                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                ' Here the collection's LineWidth is used, with the
                                                ' same floor of 1 and the same CInt rounding as the
                                                ' channel width.
                                                MM.Width = CInt(Math.Max(S.LineWidth, 1))
                                                MM.Symbol = S.MyMarker
                                                MM.ShowMarker = True

                                            End If

                                        Else

                                            ' When there is no matching channel, the curve uses
                                            ' the collection's colour and marker at width 1 and
                                            ' ignores the collection's LineWidth.
                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                            MM.Width = 1
                                            MM.Symbol = S.MyMarker
                                            MM.ShowMarker = True

                                        End If

                                        ' Each collection adds one temperature curve, in whichever
                                        ' of the three styles was chosen above.
                                        gr.addCurve(MM)
                                    End If

                                Case TYPE_LOADCELL_FORCE
                                    ' The index xi is passed to the ReturnChannel calls, so it
                                    ' must follow the order of S.Sensors.
                                    For xi = 0 To S.Sensors.Count - 1
                                        ' Only channels whose TYPE is 3 are drawn, and any other
                                        ' channel of the collection adds nothing.
                                        If S.Sensors(xi).TYPE = 3 Then
                                            ' The series is looked up by the channel's position
                                            ' xi, not by the channel object.
                                            tDataY = S.ReturnChannelResultValueArray(xi)
                                            n_temp = S.Name & ": " & S.Sensors(xi).Name & "-F"
                                            ' Each type-3 channel overwrites the title, so the Y
                                            ' axis shows the units of the last channel read, even
                                            ' if channels with different units share the axis.
                                            sTitle = "Force (" & S.Sensors(xi).UNITS & ")"
                                            MM = Nothing
                                            If tDataY IsNot Nothing Then

                                                ' The channel's own settings win when
                                                ' HasGraphSettings is True. Otherwise the
                                                ' collection's colour, width and marker apply.
                                                If S.Sensors(xi) IsNot Nothing Then
                                                    If S.Sensors(xi).HasGraphSettings = True Then

                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.Sensors(xi).MyColor, tDataX, tDataY)
                                                        ' For example, a channel LineWidth of 0.4 gives
                                                        ' width 1 through the floor, and 3.5 gives 4,
                                                        ' because CInt rounds halves to even.
                                                        MM.Width = CInt(Math.Max(S.Sensors(xi).LineWidth, 1))
                                                        MM.Symbol = S.Sensors(xi).MyMarker
                                                        MM.ShowMarker = True

                                                    Else

                                                        ' Without channel settings, a force curve looks like
                                                        ' the collection's other curves and is told apart
                                                        ' only by its name.
                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                        MM.Width = CInt(Math.Max(S.LineWidth, 1))
                                                        MM.Symbol = S.MyMarker
                                                        MM.ShowMarker = True

                                                    End If
                                                Else

                                                    ' This branch runs only when the indexed channel is
                                                    ' Nothing. The width then falls back to 1 rather
                                                    ' than to the collection's LineWidth.
                                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                    MM.Width = 1
                                                    MM.Symbol = S.MyMarker
                                                    MM.ShowMarker = True

                                                End If

                                                ' Each type-3 channel with data adds its own curve,
                                                ' so three force channels give three curves, in
                                                ' channel order.
                                                gr.addCurve(MM)

                                            End If
                                        End If
                                    Next
                                ' This matches the force case but reads the delta series and marks
                                ' the name with the capital delta.
                                Case TYPE_LOADCELL_FORCE_DELTA
                                    For xi = 0 To S.Sensors.Count - 1
                                        If S.Sensors(xi).TYPE = 3 Then
                                            ' The delta series is read by the same channel
                                            ' position xi as the value series.
                                            tDataY = S.ReturnChannelResultDeltaArray(xi)
                                            ' The name uses the capital delta, while the tiltmeter
                                            ' and crack meter delta names use the lower-case one.
                                            n_temp = S.Name & ": " & S.Sensors(xi).Name & GREEK_DELTA_CAP & "-F"
                                            ' The delta view keeps the plain Force title with the
                                            ' last channel's units, so its title reads the same as
                                            ' the value view's.
                                            sTitle = "Force (" & S.Sensors(xi).UNITS & ")"
                                            MM = Nothing
                                            If tDataY IsNot Nothing Then

                                                If S.Sensors(xi) IsNot Nothing Then
                                                    If S.Sensors(xi).HasGraphSettings = True Then

                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.Sensors(xi).MyColor, tDataX, tDataY)
                                                        MM.Width = CInt(Math.Max(S.Sensors(xi).LineWidth, 1))
                                                        MM.Symbol = S.Sensors(xi).MyMarker
                                                        MM.ShowMarker = True

                                                    Else

                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                        MM.Width = CInt(Math.Max(S.LineWidth, 1))
                                                        MM.Symbol = S.MyMarker
                                                        MM.ShowMarker = True

                                                    End If
                                                Else

                                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                    MM.Width = 1
                                                    MM.Symbol = S.MyMarker
                                                    MM.ShowMarker = True

                                                End If

                                                gr.addCurve(MM)

                                            End If
                                        End If
                                    Next
                            End Select

                        End If
                    End If
                End If
            Next
            ' For example, if the first type-3 channel has UNITS kN and the last has t, the title
            ' reads Force (t) for both curves.
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' For load cells, TYPE_TEMPERATURE draws temperature-unit alerts and
            ' TYPE_LOADCELL_FORCE draws force-unit alerts. The delta view gets none.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_LOADCELL)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Returns at most one curve. For force and force delta it returns the first type-3 channel
        ''' that has data, and later channels are never looked at. A temperature graph with no data,
        ''' or a TYPE_GRAPH with no case, falls through and returns Nothing.
        ''' </summary>
        Public Shared Function GenerateLoadCellGraph(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As DEEPEX2014.correlationControl.GraphCurve

            ' A curve is returned only from inside a case, and every other path ends at Return
            ' Nothing.
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim tDataX() As Double, tDataY() As Double
            ' Unlike UpdateLoadCellGraphs, this method has no On Error, so a failing lookup throws
            ' to the caller.
            s.PassDateToDouble(tDataX)

            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                Select Case TYPE_GRAPH

                    Case TYPE_TEMPERATURE
                        tDataY = s.ReturnResultValueArray(0)
                        n_temp = s.Name & "-Temp"
                        ' yAxisText is set before the series is checked, so the caller's text
                        ' becomes Temperature even when Nothing is returned.
                        yAxisText = "Temperature"

                        Dim lCurv As MOD_TiltMeter.SensorChannel
                        ' The channel matching result 0 supplies the style, with the same three
                        ' branches as in UpdateLoadCellGraphs.
                        lCurv = s.ReturnMathcingSensorChannel(0)
                        If tDataY IsNot Nothing Then

                            If lCurv IsNot Nothing Then
                                If lCurv.HasGraphSettings = True Then

                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, lCurv.MyColor, tDataX, tDataY)
                                    MM.Width = CInt(Math.Max(lCurv.LineWidth, 1))
                                    MM.Symbol = lCurv.MyMarker
                                    MM.ShowMarker = True

                                Else

                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                    MM.Width = CInt(Math.Max(s.LineWidth, 1))
                                    MM.Symbol = s.MyMarker
                                    MM.ShowMarker = True

                                End If

                            Else

                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                MM.Width = 1
                                MM.Symbol = s.MyMarker
                                MM.ShowMarker = True

                            End If

                            ' A temperature series gives exactly one curve, which is returned at
                            ' once.
                            Return MM
                        End If

                    Case TYPE_LOADCELL_FORCE

                        ' Channels are scanned in order. The first type-3 channel with data wins,
                        ' its curve is returned, and later channels are not read.
                        For xi = 0 To s.Sensors.Count - 1
                            If s.Sensors(xi).TYPE = 3 Then
                                tDataY = s.ReturnChannelResultValueArray(xi)
                                n_temp = s.Name & ": " & s.Sensors(xi).Name & "-F"
                                ' yAxisText is set before the data check, so it ends with the
                                ' units of the last type-3 channel tried, up to and including the
                                ' one returned.
                                yAxisText = "Force (" & s.Sensors(xi).UNITS & ")"
                                MM = Nothing
                                If tDataY IsNot Nothing Then

                                    If s.Sensors(xi) IsNot Nothing Then
                                        If s.Sensors(xi).HasGraphSettings = True Then

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.Sensors(xi).MyColor, tDataX, tDataY)
                                            ' The width follows the channel's LineWidth with a
                                            ' floor of 1, as in the update method.
                                            MM.Width = CInt(Math.Max(s.Sensors(xi).LineWidth, 1))
                                            MM.Symbol = s.Sensors(xi).MyMarker
                                            MM.ShowMarker = True

                                        Else

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                            MM.Width = CInt(Math.Max(s.LineWidth, 1))
                                            MM.Symbol = s.MyMarker
                                            MM.ShowMarker = True

                                        End If
                                    Else

                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = s.MyMarker
                                        MM.ShowMarker = True

                                    End If

                                    ' Returning here ends the loop, so at most one force channel
                                    ' per collection reaches the caller.
                                    Return MM

                                End If
                            End If
                        Next
                    ' The delta case scans channels the same way and returns the first type-3
                    ' channel whose delta series exists.
                    Case TYPE_LOADCELL_FORCE_DELTA

                        For xi = 0 To s.Sensors.Count - 1
                            If s.Sensors(xi).TYPE = 3 Then
                                tDataY = s.ReturnChannelResultDeltaArray(xi)
                                n_temp = s.Name & ": " & s.Sensors(xi).Name & GREEK_DELTA_CAP & "-F"
                                ' As in the force case, yAxisText takes the units of each type-3
                                ' channel tried, so a channel without data still changes it.
                                yAxisText = "Force (" & s.Sensors(xi).UNITS & ")"
                                MM = Nothing
                                If tDataY IsNot Nothing Then

                                    If s.Sensors(xi) IsNot Nothing Then
                                        If s.Sensors(xi).HasGraphSettings = True Then

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.Sensors(xi).MyColor, tDataX, tDataY)
                                            MM.Width = CInt(Math.Max(s.Sensors(xi).LineWidth, 1))
                                            MM.Symbol = s.Sensors(xi).MyMarker
                                            MM.ShowMarker = True

                                        Else

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                            MM.Width = CInt(Math.Max(s.LineWidth, 1))
                                            MM.Symbol = s.MyMarker
                                            MM.ShowMarker = True

                                        End If
                                    Else

                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = s.MyMarker
                                        MM.ShowMarker = True

                                    End If

                                    Return MM

                                End If
                            End If
                        Next
                End Select

            End If
            ' Reached when there are no dates, no case matches, the temperature series is missing,
            ' or no type-3 channel had data.
            Return Nothing

        End Function
#End Region

#Region "CRACKMETER GRAPHS"
        ''' <summary>
        ''' Crack meters read temperature from result slot 6 and the change in x from delta slot 5.
        ''' </summary>
        Public Shared Function UpdateCrackMeterGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A statement that throws is skipped, so a failing collection adds no curve and the
            ' remaining collections are still drawn.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' The default title stays only when TYPE_GRAPH matches none of the three cases,
            ' because each case sets its own title.
            Dim sTitle As String = "Displacement (mm)"
            Dim n_temp As String
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_CRACKMETER Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Select Case TYPE_GRAPH
                                Case TYPE_TEMPERATURE
                                    tDataY = S.ReturnResultValueArray(6)
                                    ' Temperature curves carry only the collection name, so the
                                    ' value and delta curves of one crack meter differ only by the
                                    ' trailing delta sign.
                                    n_temp = S.Name
                                    sTitle = "Temperature"
                                Case TYPE_TEMPERATURE_DELTA
                                    tDataY = S.ReturnResultDeltaArray(6)
                                    n_temp = S.Name & GREEK_DELTA
                                    sTitle = "Temperature"
                                Case TYPE_CRACKMETER_DX
                                    ' The change in x is read from the delta list rather than the
                                    ' value list.
                                    tDataY = S.ReturnResultDeltaArray(5)
                                    n_temp = S.Name & "-" & GREEK_DELTA & "x"
                                    ' The displacement title is only the delta sign and x, with no
                                    ' units, unlike the default Displacement (mm).
                                    sTitle = GREEK_DELTA & "x"
                            End Select
                            If tDataY IsNot Nothing Then
                                ' All crack meter curves use the collection's colour and marker at
                                ' width 1.
                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                MM.Width = 1
                                MM.Symbol = S.MyMarker
                                MM.ShowMarker = True
                                gr.addCurve(MM)
                            End If
                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Crack meter alerts are temperature-unit alerts for TYPE_TEMPERATURE and length-unit
            ' alerts for TYPE_CRACKMETER_DX. The temperature delta gets none.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_CRACKMETER)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Returns one curve or Nothing. yAxisText is changed only by the cases that are handled.
        ''' </summary>
        Public Shared Function GenerateCrackMeterGraph(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As DEEPEX2014.correlationControl.GraphCurve
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so an exception from PassDateToDouble or a lookup
            ' reaches the caller.
            s.PassDateToDouble(tDataX)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                MM = Nothing
                If tDataX IsNot Nothing Then
                    tDataY = Nothing
                    ' The slots match UpdateCrackMeterGraphs: 6 for temperature and its delta, and
                    ' 5 for the x delta.
                    Select Case TYPE_GRAPH
                        Case TYPE_TEMPERATURE
                            tDataY = s.ReturnResultValueArray(6)
                            n_temp = s.Name
                            yAxisText = "Temperature"
                        Case TYPE_TEMPERATURE_DELTA
                            tDataY = s.ReturnResultDeltaArray(6)
                            n_temp = s.Name & GREEK_DELTA
                            yAxisText = "Temperature"
                        Case TYPE_CRACKMETER_DX
                            tDataY = s.ReturnResultDeltaArray(5)
                            n_temp = s.Name & "-" & GREEK_DELTA & "x"
                            yAxisText = GREEK_DELTA & "x"
                    End Select
                    If tDataY IsNot Nothing Then
                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                        MM.Width = 1
                        MM.Symbol = s.MyMarker
                        MM.ShowMarker = True
                        ' The curve is returned without being drawn, so the caller decides where
                        ' it goes.
                        Return MM
                    End If
                End If
            End If

            Return Nothing
        End Function
#End Region

#Region "PRESSURE CELL GRAPHS"

        ''' <summary>
        ''' TYPE_GRAPH is the same for every collection, so for both pressure cases the title stays
        ''' "Pressure (kPa)".
        ''' </summary>
        Public Shared Function UpdatePressureCellGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A statement that throws is skipped, so one collection's failure leaves the others,
            ' the titles and the alert lines in place.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' For example, TYPE_PRESSURE_DELTA leaves this title unchanged, so delta curves are
            ' also shown under Pressure (kPa).
            Dim sTitle As String = "Pressure (kPa)"
            Dim n_temp As String
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_PRESSURE_CELL Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Select Case TYPE_GRAPH
                                Case TYPE_TEMPERATURE
                                    ' Pressure cells read temperature from slot 6, as crack meters
                                    ' do.
                                    tDataY = S.ReturnResultValueArray(6)
                                    n_temp = S.Name
                                    sTitle = "Temperature"
                                Case TYPE_TEMPERATURE_DELTA
                                    tDataY = S.ReturnResultDeltaArray(6)
                                    n_temp = S.Name & GREEK_DELTA
                                    sTitle = "Temperature"
                                Case TYPE_PRESSURE_DELTA
                                    ' Pressure and pressure delta share result slot 7, one taken
                                    ' from the value list and the other from the delta list.
                                    tDataY = S.ReturnResultDeltaArray(7)
                                    ' The delta name joins the delta sign and sigma with a dot, so
                                    ' the value and delta curves of one cell differ by that
                                    ' prefix.
                                    n_temp = S.Name & "-" & GREEK_DELTA & "." & GREEK_Sigma
                                Case TYPE_PRESSURE
                                    tDataY = S.ReturnResultValueArray(7)
                                    n_temp = S.Name & "-" & GREEK_Sigma
                            End Select
                            If tDataY IsNot Nothing Then
                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                MM.Width = 1
                                MM.Symbol = S.MyMarker
                                MM.ShowMarker = True
                                gr.addCurve(MM)
                            End If
                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Pressure cell alerts are temperature-unit alerts for TYPE_TEMPERATURE and
            ' pressure-unit alerts for TYPE_PRESSURE. Neither delta view gets any.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_PRESSURE_CELL)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Returns one curve or Nothing. For the pressure cases yAxisText is left as the caller
        ''' passed it.
        ''' </summary>
        Public Shared Function GenereatePressureCellGraphs(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As DEEPEX2014.correlationControl.GraphCurve
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so a failing lookup throws to the caller.
            s.PassDateToDouble(tDataX)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                ' The cases and slots repeat those of UpdatePressureCellGraphs, so a slot change
                ' belongs in both methods.
                Select Case TYPE_GRAPH
                    Case TYPE_TEMPERATURE
                        tDataY = s.ReturnResultValueArray(6)
                        n_temp = s.Name
                        yAxisText = "Temperature"
                    Case TYPE_TEMPERATURE_DELTA
                        tDataY = s.ReturnResultDeltaArray(6)
                        n_temp = s.Name & GREEK_DELTA
                        yAxisText = "Temperature"
                    Case TYPE_PRESSURE_DELTA
                        tDataY = s.ReturnResultDeltaArray(7)
                        n_temp = s.Name & "-" & GREEK_DELTA & "." & GREEK_Sigma
                    Case TYPE_PRESSURE
                        tDataY = s.ReturnResultValueArray(7)
                        n_temp = s.Name & "-" & GREEK_Sigma
                End Select
                If tDataY IsNot Nothing Then
                    ' MM is declared only where a series exists, so it is always set when it is
                    ' returned.
                    Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                    MM.Width = 1
                    MM.Symbol = s.MyMarker
                    MM.ShowMarker = True
                    Return MM
                End If

            End If
            Return Nothing
        End Function
#End Region

#Region "EXTENSOMETER GRAPH"
        ''' <summary>
        ''' Channels are walked in order. Temperature channels are those with TYPE 6, and
        ''' displacement channels are those with BOREHOLE_TYPE_EXTENSOMETER_CHANNEL.
        ''' </summary>
        Public Shared Function UpdateExtensometerGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, including one inside the channel loop, so later
            ' channels and collections are still drawn.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' The default title holds for both displacement views, which never set sTitle. Only
            ' the temperature cases change it.
            Dim sTitle As String = "Displacement (mm)"
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_EXTENSOMETER Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            ' tDataY is cleared once per collection, not per channel. Each channel
                            ' case assigns it before it is used.
                            tDataY = Nothing
                            ' i_ch starts at -1 and is incremented before use, so the first
                            ' channel is index 0. This keeps it aligned with S.Sensors for the
                            ' ReturnChannel calls, since For Each provides no index of its own.
                            Dim i_ch As Integer = -1

                            ' Each channel is checked against TYPE_GRAPH in turn, so one
                            ' collection can add several curves.
                            For Each cha In S.Sensors
                                i_ch += 1
                                ' For TYPE_EXTENSOMETER_DX_TOTAL no case matches, so this loop
                                ' only advances i_ch and the totals block after it does all the
                                ' drawing.
                                Select Case TYPE_GRAPH
                                    Case TYPE_TEMPERATURE
                                        ' Every TYPE 6 channel adds a curve named only after the
                                        ' collection, so two temperature channels give two curves
                                        ' with the same name.
                                        If cha.TYPE = 6 Or cha.TYPE = 6 Then
                                            ' The channel's position i_ch selects its series from
                                            ' the collection.
                                            tDataY = S.ReturnChannelResultValueArray(i_ch)
                                            Dim n_temp As String = S.Name
                                            sTitle = "Temperature"
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = S.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If
                                        End If
                                    Case TYPE_TEMPERATURE_DELTA
                                        If cha.TYPE = 6 Or cha.TYPE = 6 Then
                                            ' The delta temperature name is the collection name
                                            ' followed by the delta sign, again shared by all TYPE
                                            ' 6 channels of the collection.
                                            tDataY = S.ReturnChannelResultDeltaArray(i_ch)
                                            Dim n_temp As String = S.Name & GREEK_DELTA
                                            sTitle = "Temperature"
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = S.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If
                                        End If
                                    Case TYPE_EXTENSOMETER_DX
                                        ' Displacement curves use the channel's own colour and
                                        ' marker, so the channels of one collection can be told
                                        ' apart.
                                        If cha.TYPE = BOREHOLE_TYPE_EXTENSOMETER_CHANNEL Then
                                            ' The displacement view reads channel values, not
                                            ' deltas, even though its curve name carries the delta
                                            ' sign.
                                            tDataY = S.ReturnChannelResultValueArray(i_ch)
                                            ' The channel name ends the curve name, so the
                                            ' channels of one extensometer can be told apart in
                                            ' the selector.
                                            Dim n_temp As String = S.Name & "-" & GREEK_DELTA & ".x." & cha.Name
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = cha.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If
                                        End If
                                End Select
                            Next
                            ' Total displacement comes from processed results rather than
                            ' channels. Every processed entry matching result 3 becomes a curve,
                            ' using that entry's own colour, marker and description. This runs
                            ' after the channel loop, so it happens once per collection.
                            If TYPE_GRAPH = TYPE_EXTENSOMETER_DX_TOTAL Then
                                Dim XL As List(Of Integer)
                                XL = S.ReturnListOfMatchingProcessedResults(3)
                                ' Nothing from the lookup means that no processed entry matched,
                                ' and no curve is added.
                                If XL IsNot Nothing Then
                                    For Z = 0 To XL.Count - 1
                                        ' The processed series is plotted against the same dates
                                        ' as the channels, so it must have one value per reading.
                                        tDataY = S.ProcessedData(XL(Z)).val
                                        ' The name ends with the processed entry's Describe text
                                        ' in place of a channel name.
                                        Dim n_temp As String = S.Name & "-" & GREEK_DELTA & ".x." & S.ProcessedData(XL(Z)).Describe
                                        If tDataY IsNot Nothing Then
                                            ' Each processed entry supplies its own colour and
                                            ' marker, as the channels do in the per-channel view.
                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.ProcessedData(XL(Z)).MyColor, tDataX, tDataY)
                                            MM.Width = 1
                                            MM.Symbol = S.ProcessedData(XL(Z)).MyMarker
                                            MM.ShowMarker = True
                                            gr.addCurve(MM)
                                        End If
                                    Next
                                End If
                            End If

                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Extensometer alerts are length-unit alerts for both displacement views and
            ' temperature-unit alerts for TYPE_TEMPERATURE. The temperature delta gets none.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_EXTENSOMETER)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Returns every curve built, or Nothing when there are none or the collection has no
        ''' dates, so callers never receive an empty list.
        ''' </summary>
        Public Shared Function GenerateExtensometerGraph(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As List(Of DEEPEX2014.correlationControl.GraphCurve)
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so a failing lookup throws to the caller.
            s.PassDateToDouble(tDataX)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                ' MMC collects every curve from both the channel loop and the totals block.
                Dim MMC As New List(Of DEEPEX2014.correlationControl.GraphCurve)
                Dim i_ch As Integer = -1
                For Each cha In s.Sensors
                    i_ch += 1
                    ' The channel cases mirror UpdateExtensometerGraphs.
                    ' TYPE_EXTENSOMETER_DX_TOTAL matches none of them and is handled after the
                    ' loop.
                    Select Case TYPE_GRAPH
                        Case TYPE_TEMPERATURE
                            If cha.TYPE = 6 Or cha.TYPE = 6 Then
                                tDataY = s.ReturnChannelResultValueArray(i_ch)
                                n_temp = s.Name
                                ' yAxisText becomes Temperature as soon as a TYPE 6 channel is
                                ' met, even if that channel's series is missing.
                                yAxisText = "Temperature"
                                If tDataY IsNot Nothing Then
                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = s.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                End If
                            End If
                        Case TYPE_TEMPERATURE_DELTA
                            If cha.TYPE = 6 Or cha.TYPE = 6 Then
                                tDataY = s.ReturnChannelResultDeltaArray(i_ch)
                                n_temp = s.Name & GREEK_DELTA
                                yAxisText = "Temperature"
                                If tDataY IsNot Nothing Then
                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = s.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                End If
                            End If
                        Case TYPE_EXTENSOMETER_DX
                            If cha.TYPE = BOREHOLE_TYPE_EXTENSOMETER_CHANNEL Then
                                tDataY = s.ReturnChannelResultValueArray(i_ch)
                                n_temp = s.Name & "-" & GREEK_DELTA & ".x." & cha.Name
                                If tDataY IsNot Nothing Then
                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = cha.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                End If
                            End If
                    End Select
                Next
                If TYPE_GRAPH = TYPE_EXTENSOMETER_DX_TOTAL Then
                    Dim XL As List(Of Integer)
                    ' Result 3 is the same key that the update method uses for totals, so both
                    ' methods return the same total curves.
                    XL = s.ReturnListOfMatchingProcessedResults(3)
                    If XL IsNot Nothing Then
                        For Z = 0 To XL.Count - 1
                            tDataY = s.ProcessedData(XL(Z)).val
                            n_temp = s.Name & "-" & GREEK_DELTA & ".x." & s.ProcessedData(XL(Z)).Describe
                            If tDataY IsNot Nothing Then
                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.ProcessedData(XL(Z)).MyColor, tDataX, tDataY)
                                MM.Width = 1
                                MM.Symbol = s.ProcessedData(XL(Z)).MyMarker
                                MM.ShowMarker = True
                                MMC.Add(MM)
                            End If
                        Next
                    End If
                End If
                ' An empty list falls through to Return Nothing, so Nothing means there is no
                ' curve at all.
                If MMC.Count > 0 Then Return MMC
            End If
            Return Nothing
        End Function

#End Region

#Region "THERMAL STRING GRAPH"

        ''' <summary>
        ''' Draws one depth profile per thermal string at MyDate. The X axis is linear here because
        ''' it carries temperature rather than dates. No alert lines are added.
        ''' </summary>
        Public Shared Sub UpdateThermalStringsGraphOnDate(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef MyDate As Date, OptClearGraphs As Boolean, IncludeAll As Boolean)
            ' A failing statement is skipped, so a collection whose profile throws is left out
            ' while the titles and zoom still run.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            ' The X axis carries temperature here, so it is typed Linear rather than Date.
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyIndex As Integer = -1
            Dim XAxis_Label As String = "Temperature"
            ' Only the delta graph changes the X caption; every other TYPE_GRAPH keeps
            ' "Temperature".
            If TYPE_GRAPH = TYPE_TEMPERATURE_DELTA Then
                XAxis_Label = GREEK_DELTA_CAP & ".temperature"
            End If
            ' Each thermal string draws its own profile through UpdateThermalStringGraphOnDate,
            ' which adds the curve itself. Nothing is added here directly.
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_THERMAL_STRING Then
                    If S.IsActive = True Or IncludeAll = True Then
                        ' Color.Red applies only when UseColor is True, which it is not here, so
                        ' each string keeps its own colour.
                        UpdateThermalStringGraphOnDate(S, gr, MyDate, TYPE_GRAPH, False, Color.Red)
                    End If
                End If
            Next
            ' Depth is on the Y axis in this graph, so the titles are the reverse of the
            ' time-series graphs.
            gr.YAxisTitle = "Depth (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            gr.XAxisTitle = XAxis_Label
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            ' The zoom-out runs after every profile is added, so the axes fit all of them
            ' together.
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
        End Sub

        ''' <summary>
        ''' Builds one profile. Each channel matched by ReturnMatchingSensorIndexList(0) gives one
        ''' point, placed at its depth with the value or delta from the reading at MyDate. Exits
        ''' without drawing when no channel matches or there is no reading for the date.
        ''' </summary>
        Public Shared Sub UpdateThermalStringGraphOnDate(ByRef s As MOD_TiltMeter.SensorCollection,
                                                         ByRef gr As correlationControl.CorrelationValuePicker,
                                                         ByRef MyDate As Date, ByRef TYPE_GRAPH As Integer, ByRef UseColor As Boolean,
                                                         ByRef MyColor As Color)

            Dim RDate As Double
            RDate = MyDate.ToOADate
            Dim N_i As New List(Of Integer)
            ' These indexes are used for both S.Sensors and rx.READ, so a reading must hold its
            ' values in the same order as the channels.
            N_i = s.ReturnMatchingSensorIndexList(0)
            ' A lookup that gives Nothing or no indexes ends the method before any reading is
            ' fetched.
            If N_i Is Nothing Then Exit Sub
            If N_i.Count = 0 Then Exit Sub
            ' Only rx supplies the values. Unlike the rebar and slough profiles, no reading index
            ' is looked up.
            Dim rx As MOD_TiltMeter.SensorCompleteReading = s.ReturnReadingOnDate(MyDate)
            If rx Is Nothing Then Exit Sub
            Dim Mm As correlationControl.GraphCurve = Nothing
            ' The curve name uses the date of the reading that was found, and that name is what
            ' appears in the curve list.
            Dim n_temp As String = s.Name & ": " & rx.MyDate.ToString
            ' ArraySize is the upper bound, not the length: 4 channels give arrays indexed 0 to 3.
            Dim ArraySize As Integer = N_i.Count - 1
            ' New Double arrays start at zero, so a TYPE_GRAPH with no case leaves every point at
            ' depth 0 and value 0.
            Dim tDataX(ArraySize) As Double, tDataY(ArraySize) As Double
            ' Cases 0 and 1 are the values of TYPE_TEMPERATURE and TYPE_TEMPERATURE_DELTA. Any
            ' other TYPE_GRAPH leaves both arrays at zero, and a curve of zeros is still added.
            Select Case TYPE_GRAPH
                ' Case 0 plots each matched channel's VALUE at that channel's depth.
                Case 0
                    For i = 0 To N_i.Count - 1
                        ' Depth comes from the channel definition, and the value comes from the
                        ' reading entry at the same index.
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        tDataY(i) = rx.READ(N_i(i)).VALUE
                    Next
                Case 1
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        ' Case 1 plots DELTA from the same reading, so the depths match those of
                        ' the value profile.
                        tDataY(i) = rx.READ(N_i(i)).DELTA
                    Next
            End Select

            'sort by depth

            For i = 0 To ArraySize - 1
                ' This is an exchange sort by depth. Each swap moves X and Y together, so every
                ' value stays with its own depth. For example, depths 3, 1, 2 with values a, b, c
                ' end up as 1, 2, 3 with b, c, a. The work grows with the square of the channel
                ' count.
                For i2 = i + 1 To ArraySize
                    ' Only a strictly greater depth causes a swap, so channels at equal depths are
                    ' not exchanged.
                    If tDataX(i) > tDataX(i2) Then
                        SwapValues(tDataX(i), tDataX(i2))
                        ' The Y swap must follow each X swap, or values would drift away from
                        ' their depths.
                        SwapValues(tDataY(i), tDataY(i2))
                    End If
                Next
            Next


            ' UpdateThermalStringsGraphOnDate passes False, so there the collection colour is
            ' used. A caller passing True gives the whole profile MyColor.
            If UseColor = True Then
                ' The arrays are passed as Y then X, so temperature lies along the X axis and
                ' depth along the Y axis.
                Mm = New correlationControl.GraphCurve(n_temp, MyColor, tDataY, tDataX)
            Else
                Mm = New correlationControl.GraphCurve(n_temp, s.MyColor, tDataY, tDataX)
            End If

            Mm.Width = 1
            ' The profile uses the collection's marker whichever colour was chosen.
            Mm.Symbol = s.MyMarker
            Mm.ShowMarker = True
            ' The curve is added before the axis is reversed. The reversal then applies to the
            ' whole pane, other curves included.
            gr.addCurve(Mm)
            ' Reversing the Y axis puts the shallowest point at the top. The other on-date graphs
            ' set IsReverse back to False, so the setting left in place is decided by whichever
            ' profile was drawn last.
            gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
        End Sub
#End Region

#Region "THERMAL STRING V Depth GRAPH"
        ''' <summary>
        ''' Adds one curve per channel with TYPE 0, in that channel's colour.
        ''' </summary>
        Public Shared Function UpdateThermalStringVsDateGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one bad channel does not stop the rest of the
            ' strings or the alert lines.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Temperature"
            Dim n_temp As String
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_THERMAL_STRING Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Dim i_ch As Integer = -1
                            ' Channels are walked in order, and i_ch tracks their position for the
                            ' series lookups.
                            For Each cha In S.Sensors
                                i_ch += 1
                                Select Case TYPE_GRAPH
                                    Case TYPE_TEMPERATURE
                                        ' Only channels whose TYPE is 0 are drawn, each as its own
                                        ' curve in the channel's colour.
                                        If cha.TYPE = 0 Then
                                            tDataY = S.ReturnChannelResultValueArray(i_ch)
                                            ' The channel name follows the collection name, so
                                            ' each depth channel is named separately in the
                                            ' selector.
                                            n_temp = S.Name & ": " & cha.Name
                                            sTitle = "Temperature"
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = cha.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If
                                        End If
                                    Case TYPE_TEMPERATURE_DELTA
                                        If cha.TYPE = 0 Then
                                            tDataY = S.ReturnChannelResultDeltaArray(i_ch)
                                            ' Delta names add a dot and the lower-case delta after
                                            ' the channel name.
                                            n_temp = S.Name & ": " & cha.Name & "." & GREEK_DELTA
                                            sTitle = "Temperature"
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                ' Delta curves use the collection's marker, while
                                                ' value curves use the channel's marker.
                                                MM.Symbol = S.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If
                                        End If
                                End Select
                            Next
                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Thermal string alerts are temperature-unit alerts for TYPE_TEMPERATURE. The delta
            ' view gets none.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_THERMAL_STRING)
            gr.Refresh()
            gr.Invalidate()

        End Function

        ''' <summary>
        ''' Returns the list of curves, or Nothing. Unlike the other Generate methods it returns no
        ''' axis text, so the caller supplies its own.
        ''' </summary>
        Public Shared Function GenerateThermalStringVsDateGraphs(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef IncludeAll As Boolean) As List(Of DEEPEX2014.correlationControl.GraphCurve)
            ' Unlike the other Generate methods, this one skips failing statements, so a bad
            ' channel does not stop the channels after it.
            On Error Resume Next
            Dim tDataX() As Double, tDataY() As Double
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Temperature"
            s.PassDateToDouble(tDataX)

            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                Dim i_ch As Integer = -1
                Dim MMC As New List(Of DEEPEX2014.correlationControl.GraphCurve)
                For Each cha In s.Sensors
                    i_ch += 1
                    Select Case TYPE_GRAPH
                        Case TYPE_TEMPERATURE
                            ' Channel selection and naming match UpdateThermalStringVsDateGraphs.
                            If cha.TYPE = 0 Then
                                tDataY = s.ReturnChannelResultValueArray(i_ch)
                                n_temp = s.Name & ": " & cha.Name
                                sTitle = "Temperature"
                                If tDataY IsNot Nothing Then
                                    Dim MM As New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = cha.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                End If
                            End If
                        Case TYPE_TEMPERATURE_DELTA
                            If cha.TYPE = 0 Then
                                tDataY = s.ReturnChannelResultDeltaArray(i_ch)
                                n_temp = s.Name & ": " & cha.Name & "." & GREEK_DELTA
                                sTitle = "Temperature"
                                If tDataY IsNot Nothing Then
                                    Dim MM As New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    ' Delta curves take the collection's marker, as in the update
                                    ' method.
                                    MM.Symbol = s.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                End If
                            End If
                    End Select
                Next
                ' An empty list gives Nothing, so callers never receive an empty list.
                If MMC.Count > 0 Then Return MMC
                Return Nothing
            End If
            Return Nothing
        End Function

#End Region

#Region "CONVERGENCE METER GRAPH"
        Public Shared Function UpdateConvergenceMeterGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one collection's error does not stop the rest or
            ' the alert lines.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Displacement"
            For Each S In L
                ' This selects convergence collections by GeneralType
                ' BOREHOLE_TYPE_EXTENSOMETER_DX. The alert lookup at the end uses the same type.
                If S.GeneralType = BOREHOLE_TYPE_EXTENSOMETER_DX Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Select Case TYPE_GRAPH
                                Case TYPE_TEMPERATURE
                                    ' Convergence temperature comes from result slot 0, as for
                                    ' tiltmeters and load cells.
                                    tDataY = S.ReturnResultValueArray(0)
                                    ' n_temp is declared with a value in each case, so each case
                                    ' builds its own name.
                                    Dim n_temp As String = S.Name
                                    sTitle = "Temperature"
                                    If tDataY IsNot Nothing Then
                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = S.MyMarker
                                        MM.ShowMarker = True
                                        gr.addCurve(MM)
                                    End If

                                Case TYPE_TEMPERATURE_DELTA
                                    tDataY = S.ReturnResultDeltaArray(0)
                                    Dim n_temp As String = S.Name & GREEK_DELTA
                                    sTitle = "Temperature"

                                    If tDataY IsNot Nothing Then
                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = S.MyMarker
                                        MM.ShowMarker = True
                                        gr.addCurve(MM)
                                    End If

                                ' The crack meter constant selects the per-channel displacement
                                ' view for convergence meters.
                                Case TYPE_CRACKMETER_DX
                                    Dim i_ch As Integer = -1

                                    ' Each matching channel gives its own curve in the channel's
                                    ' colour and marker.
                                    For Each cha In S.Sensors
                                        i_ch += 1
                                        ' Displacement channels are the ones whose TYPE equals
                                        ' BOREHOLE_TYPE_STRAIN.
                                        If cha.TYPE = BOREHOLE_TYPE_STRAIN Then
                                            ' Resetting first means that, if the lookup throws and
                                            ' is skipped, tDataY stays Nothing and the previous
                                            ' channel's series is not drawn again.
                                            tDataY = Nothing
                                            tDataY = S.ReturnChannelResultValueArray(i_ch)
                                            ' The name ends with the channel name after the delta
                                            ' sign and x, so the channels of one meter are told
                                            ' apart.
                                            Dim n_temp As String = S.Name & "-" & GREEK_DELTA & "x." & cha.Name
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = cha.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                                ' The title is set only after a curve is added, so
                                                ' it carries the units of the last channel that
                                                ' actually had data. If no channel had data,
                                                ' "Displacement" stays.
                                                sTitle = "Displacement (" & cha.UNITS & ")"

                                            End If
                                        End If
                                    Next
                            End Select

                        End If
                    End If
                End If
            Next

            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Convergence alerts are temperature-unit alerts for TYPE_TEMPERATURE and length-unit
            ' alerts for TYPE_CRACKMETER_DX. The temperature delta gets none.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_EXTENSOMETER_DX)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Returns the list of curves, or Nothing. yAxisText ends with the units of the last
        ''' channel that had data.
        ''' </summary>
        Public Shared Function GenerateConvergenceGraphs(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As List(Of DEEPEX2014.correlationControl.GraphCurve)
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so a failing lookup throws to the caller.
            s.PassDateToDouble(tDataX)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing

                Dim MMC As New List(Of DEEPEX2014.correlationControl.GraphCurve)
                ' The cases mirror UpdateConvergenceMeterGraphs: result slot 0 for temperature,
                ' and channels whose TYPE is BOREHOLE_TYPE_STRAIN for displacement.
                Select Case TYPE_GRAPH
                    Case TYPE_TEMPERATURE
                        tDataY = s.ReturnResultValueArray(0)
                        n_temp = s.Name
                        yAxisText = "Temperature"
                        If tDataY IsNot Nothing Then
                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                            MM.Width = 1
                            MM.Symbol = s.MyMarker
                            MM.ShowMarker = True
                            MMC.Add(MM)
                        End If
                    Case TYPE_TEMPERATURE_DELTA
                        tDataY = s.ReturnResultDeltaArray(0)
                        n_temp = s.Name & GREEK_DELTA
                        yAxisText = "Temperature"
                        If tDataY IsNot Nothing Then
                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                            MM.Width = 1
                            MM.Symbol = s.MyMarker
                            MM.ShowMarker = True
                            MMC.Add(MM)
                        End If
                    Case TYPE_CRACKMETER_DX
                        Dim i_ch As Integer = -1
                        For Each cha In s.Sensors
                            i_ch += 1
                            If cha.TYPE = BOREHOLE_TYPE_STRAIN Then
                                tDataY = Nothing

                                tDataY = s.ReturnChannelResultValueArray(i_ch)
                                n_temp = s.Name & "-" & GREEK_DELTA & "x." & cha.Name
                                If tDataY IsNot Nothing Then
                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = cha.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                    ' yAxisText is set only after a curve is added, so a channel
                                    ' without data leaves it unchanged.
                                    yAxisText = "Displacement (" & cha.UNITS & ")"
                                End If
                            End If
                        Next
                End Select
                ' An empty list falls through to Return Nothing.
                If MMC.Count > 0 Then Return MMC
            End If
            Return Nothing
        End Function
#End Region

#Region "REBAR STRAIN GAUGE GRAPH"

        ''' <summary>
        ''' Plots depth on X against a value on Y for each collection whose GeneralType is
        ''' BOREHOLE_TYPE_EXTENSOMETER_DX_TOTAL. Magnitude is left automatic here, since X carries
        ''' depth.
        ''' </summary>
        Public Shared Sub UpdateRebarGraphsOnDate(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef MyDate As Date, OptClearGraphs As Boolean, IncludeAll As Boolean)
            ' A failing statement is skipped, so one gauge's error leaves the other profiles and
            ' the titles in place.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            ' X carries depth here, so the axis is typed Linear.
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear


            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            ' MagAuto True lets ZedGraph choose a power-of-ten factor for depths, unlike the date
            ' axes. IsOmitMag still keeps any factor out of the title.
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = True
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' Strain is the title for any TYPE_GRAPH not named below.
            Dim sTitle As String = "Strain"
            ' Force, strain and raw displacement each get their own title; any other type keeps
            ' "Strain".
            Select Case TYPE_GRAPH
                Case TYPE_FORCE
                    sTitle = "Force"
                Case TYPE_STRAIN
                    sTitle = "Strain (%)"
                Case TYPE_CRACKMETER_DX
                    sTitle = "Raw displacement (mm)"
            End Select
            For Each S In L
                ' Rebar gauges are the collections whose GeneralType is
                ' BOREHOLE_TYPE_EXTENSOMETER_DX_TOTAL.
                If S.GeneralType = BOREHOLE_TYPE_EXTENSOMETER_DX_TOTAL Then
                    If S.IsActive = True Or IncludeAll = True Then
                        ' Each gauge adds its own profile inside UpdateRebarGraphOnDate. UseColor
                        ' is False, so the collection colour is used.
                        UpdateRebarGraphOnDate(S, gr, MyDate, TYPE_GRAPH, False, Color.Red)

                    End If
                End If
            Next

            gr.YAxisTitle = sTitle
            ' The depth units come from the site settings through UnitDescribeString.
            gr.XAxisTitle = "Depth (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            ' The zoom-out follows all profiles, so the axes fit every gauge.
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()

        End Sub

        ''' <summary>
        ''' Builds one depth profile at MyDate. The channels come from ReturnMatchingSensorIndexList
        ''' given the value of TYPE_FORCE. TYPE_CRACKMETER_DX plots raw readings, TYPE_STRAIN plots
        ''' reading values, and TYPE_FORCE plots processed force. The method exits without drawing
        ''' when no channel matches or there is no reading for the date.
        ''' </summary>
        Public Shared Sub UpdateRebarGraphOnDate(ByRef s As MOD_TiltMeter.SensorCollection,
                                             ByRef gr As correlationControl.CorrelationValuePicker,
                                             ByRef MyDate As Date, ByRef TYPE_GRAPH As Integer, ByRef UseColor As Boolean,
                                             ByRef MyColor As Color)


            Dim RDate As Double
            RDate = MyDate.ToOADate


            Dim N_i As New List(Of Integer)
            ' Channels are matched by the value of TYPE_FORCE, so a change to that constant
            ' changes which channels form the profile.
            N_i = s.ReturnMatchingSensorIndexList(TYPE_FORCE)
            If N_i Is Nothing Then Exit Sub
            If N_i.Count = 0 Then Exit Sub
            ' rx supplies the raw and value readings. The processed force case also needs PIndex
            ' below.
            Dim rx As MOD_TiltMeter.SensorCompleteReading = s.ReturnReadingOnDate(MyDate)
            If rx Is Nothing Then Exit Sub
            Dim Mm As correlationControl.GraphCurve = Nothing
            Dim n_temp As String = s.Name & ": " & rx.MyDate.ToString
            Dim ArraySize As Integer = N_i.Count - 1
            ' Both arrays start at zero. A TYPE_GRAPH with no case keeps them so and still adds a
            ' curve of zeros.
            Dim tDataX(ArraySize) As Double, tDataY(ArraySize) As Double
            Dim PIndex As Integer
            Select Case TYPE_GRAPH
                Case TYPE_CRACKMETER_DX


                    ' PIndex is the reading's position in the series; a negative value means there
                    ' is no reading at MyDate, and nothing is drawn. Only the force case reads
                    ' values at PIndex; the other cases use it just for this check.
                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    If PIndex < 0 Then Exit Sub
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        ' Raw displacement plots the RAW field of each matched channel's reading.
                        tDataY(i) = rx.READ(N_i(i)).RAW
                    Next
                Case TYPE_STRAIN

                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    If PIndex < 0 Then Exit Sub
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        ' Strain plots VALUE from the same reading.
                        tDataY(i) = rx.READ(N_i(i)).VALUE
                    Next
                Case TYPE_FORCE

                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    If PIndex < 0 Then Exit Sub
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        Dim MATCHING_PROCESSED_INDEX As Integer = -1
                        ' Every channel needs its own processed result. If even one lacks it, Exit
                        ' Sub drops the whole profile instead of drawing a partial one.
                        MATCHING_PROCESSED_INDEX = s.ReturnProcessedResultChannelIndex(N_i(i))
                        If MATCHING_PROCESSED_INDEX < 0 Then Exit Sub
                        ' val(PIndex) takes the processed value at the same reading position as
                        ' rx, so the processed series must be aligned with the readings.
                        tDataY(i) = s.ProcessedData(MATCHING_PROCESSED_INDEX).val(PIndex)
                    Next
            End Select

            'sort by depth

            For i = 0 To ArraySize - 1
                For i2 = i + 1 To ArraySize
                    If tDataX(i) > tDataX(i2) Then
                        SwapValues(tDataX(i), tDataX(i2))
                        SwapValues(tDataY(i), tDataY(i2))
                    End If
                Next
            Next

            If UseColor = True Then
                ' Depth is passed as X and the value as Y, the reverse of the thermal profile.
                Mm = New correlationControl.GraphCurve(n_temp, MyColor, tDataX, tDataY)
            Else
                Mm = New correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
            End If

            Mm.Width = 1
            ' The collection's marker is used whichever colour was chosen.
            Mm.Symbol = s.MyMarker
            Mm.ShowMarker = True
            gr.addCurve(Mm)
            ' Depth runs along the X axis here, so the Y axis is set back to normal in case a
            ' thermal profile reversed it.
            gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
        End Sub


        ''' <summary>
        ''' This builds the same profile as UpdateRebarGraphOnDate but returns the curve instead of
        ''' drawing it. It returns Nothing wherever the update method would exit. It does not touch
        ''' axis reversal, since it has no control to change.
        ''' </summary>
        Public Shared Function GenerateRebarGraphOnDate(ByRef s As MOD_TiltMeter.SensorCollection,
                                                         ByRef MyDate As Date, ByRef TYPE_GRAPH As Integer, ByRef UseColor As Boolean,
                                                         ByRef MyColor As Color) As DEEPEX2014.correlationControl.GraphCurve

            Dim RDate As Double
            RDate = MyDate.ToOADate
            Dim N_i As New List(Of Integer)
            ' The channel key is the same as in UpdateRebarGraphOnDate, so both give the same
            ' points for the same date.
            N_i = s.ReturnMatchingSensorIndexList(TYPE_FORCE)
            If N_i Is Nothing Then Return Nothing
            If N_i.Count = 0 Then Return Nothing
            Dim rx As MOD_TiltMeter.SensorCompleteReading = s.ReturnReadingOnDate(MyDate)
            ' A missing reading returns Nothing, as the update method would exit.
            If rx Is Nothing Then Return Nothing
            Dim Mm As correlationControl.GraphCurve = Nothing
            Dim n_temp As String = s.Name & ": " & rx.MyDate.ToString
            Dim ArraySize As Integer = N_i.Count - 1
            Dim tDataX(ArraySize) As Double, tDataY(ArraySize) As Double
            Dim PIndex As Integer
            Select Case TYPE_GRAPH
                Case TYPE_CRACKMETER_DX


                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    If PIndex < 0 Then Return Nothing
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        tDataY(i) = rx.READ(N_i(i)).RAW
                    Next
                Case TYPE_STRAIN

                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    If PIndex < 0 Then Return Nothing
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        tDataY(i) = rx.READ(N_i(i)).VALUE
                    Next
                Case TYPE_FORCE

                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    If PIndex < 0 Then Return Nothing
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        Dim MATCHING_PROCESSED_INDEX As Integer = -1
                        MATCHING_PROCESSED_INDEX = s.ReturnProcessedResultChannelIndex(N_i(i))
                        ' One channel with no processed result returns Nothing for the whole
                        ' profile.
                        If MATCHING_PROCESSED_INDEX < 0 Then Return Nothing
                        tDataY(i) = s.ProcessedData(MATCHING_PROCESSED_INDEX).val(PIndex)
                    Next
            End Select

            'sort by depth

            For i = 0 To ArraySize - 1
                For i2 = i + 1 To ArraySize
                    If tDataX(i) > tDataX(i2) Then
                        SwapValues(tDataX(i), tDataX(i2))
                        SwapValues(tDataY(i), tDataY(i2))
                    End If
                Next
            Next

            ' UseColor True gives the curve MyColor in place of the collection's colour.
            If UseColor = True Then
                Mm = New correlationControl.GraphCurve(n_temp, MyColor, tDataX, tDataY)
            Else
                Mm = New correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
            End If

            Mm.Width = 1
            Mm.Symbol = s.MyMarker
            Mm.ShowMarker = True
            Return Mm
        End Function


#End Region


#Region "REBAR VS TIME"
        ''' <summary>
        ''' Channels are those with TYPE BOREHOLE_TYPE_FORCE. The three graph types plot raw
        ''' readings, reading values, or the processed force matched to each channel.
        ''' </summary>
        Public Shared Function UpdateRebarGraphsVsDateGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one channel's error does not stop the others or
            ' the alert lines.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' The default title stays only for a TYPE_GRAPH with no case, or when no gauge has
            ' dates.
            Dim sTitle As String = "Strain " & GREEK_Epsilon
            Dim n_temp As String
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_EXTENSOMETER_DX_TOTAL Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Dim i_ch As Integer = -1
                            For Each cha In S.Sensors
                                i_ch += 1
                                Select Case TYPE_GRAPH
                                    Case TYPE_CRACKMETER_DX
                                        ' Rebar channels are those whose TYPE equals
                                        ' BOREHOLE_TYPE_FORCE, and the same test holds in all
                                        ' three views.
                                        If cha.TYPE = BOREHOLE_TYPE_FORCE Then
                                            ' This reads the raw readings, not the computed
                                            ' values.
                                            tDataY = S.ReturnChannelRawValueArray(i_ch)
                                            ' The raw view names each curve with the delta sign
                                            ' and x after the channel name.
                                            n_temp = S.Name & ": " & cha.Name & "." & GREEK_DELTA & "x"
                                            sTitle = "Displacement " & GREEK_DELTA & " (mm)"
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = cha.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If
                                        End If
                                    Case TYPE_STRAIN
                                        If cha.TYPE = BOREHOLE_TYPE_FORCE Then
                                            ' Strain reads channel values, and its title adds the
                                            ' percent sign.
                                            tDataY = S.ReturnChannelResultValueArray(i_ch)
                                            n_temp = S.Name & ": " & cha.Name & "." & GREEK_Epsilon
                                            sTitle = "Strain " & GREEK_Epsilon & " (%)"
                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = cha.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If
                                        End If
                                    Case TYPE_FORCE
                                        If cha.TYPE = BOREHOLE_TYPE_FORCE Then
                                            Dim MATCH_I As Integer = -1
                                            ' A channel with no processed result is skipped
                                            ' without a curve, and the remaining channels are
                                            ' still plotted.
                                            MATCH_I = S.ReturnProcessedResultChannelIndex(i_ch)
                                            If MATCH_I >= 0 Then

                                                ' The whole processed series is plotted against the
                                                ' collection's dates, so it needs one value per
                                                ' date.
                                                tDataY = S.ProcessedData(MATCH_I).val
                                                n_temp = S.Name & ": " & cha.Name & ".F"
                                                ' The force title is always "Force (kN)" and does
                                                ' not read the channel's units.
                                                sTitle = "Force (kN)"
                                                If tDataY IsNot Nothing Then
                                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                                    MM.Width = 1
                                                    ' Force curves use the collection's marker, while
                                                    ' the other views use the channel's marker.
                                                    MM.Symbol = S.MyMarker
                                                    MM.ShowMarker = True
                                                    gr.addCurve(MM)
                                                End If
                                            End If
                                        End If
                                End Select
                            Next
                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle

            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Rebar alerts are length-unit alerts for TYPE_CRACKMETER_DX, UNIT_TYPE 5 for
            ' TYPE_STRAIN, and force-unit alerts for TYPE_FORCE.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_EXTENSOMETER_DX_TOTAL)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Returns the list of curves, or Nothing. The list is created before the dates check, so a
        ''' collection without dates also returns Nothing through the count check.
        ''' </summary>
        Public Shared Function GenerateRebarGraphVsDate(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As List(Of DEEPEX2014.correlationControl.GraphCurve)
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so a failing lookup throws to the caller.
            s.PassDateToDouble(tDataX)

            Dim MMC As New List(Of DEEPEX2014.correlationControl.GraphCurve)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                Dim i_ch As Integer = -1
                For Each cha In s.Sensors
                    i_ch += 1
                    ' The cases mirror UpdateRebarGraphsVsDateGraphs, including the collection
                    ' marker on force curves.
                    Select Case TYPE_GRAPH

                        Case TYPE_CRACKMETER_DX
                            If cha.TYPE = BOREHOLE_TYPE_FORCE Then
                                tDataY = s.ReturnChannelRawValueArray(i_ch)
                                n_temp = s.Name & ": " & cha.Name & "." & GREEK_DELTA & "x"
                                yAxisText = "Displacement " & GREEK_DELTA & " (mm)"
                                If tDataY IsNot Nothing Then
                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = cha.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                End If
                            End If
                        Case TYPE_STRAIN
                            If cha.TYPE = BOREHOLE_TYPE_FORCE Then
                                tDataY = s.ReturnChannelResultValueArray(i_ch)
                                n_temp = s.Name & ": " & cha.Name & "." & GREEK_Epsilon
                                yAxisText = "Strain " & GREEK_Epsilon & " (%)"
                                If tDataY IsNot Nothing Then
                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = cha.MyMarker
                                    MM.ShowMarker = True
                                    MMC.Add(MM)
                                End If
                            End If
                        Case TYPE_FORCE
                            If cha.TYPE = BOREHOLE_TYPE_FORCE Then
                                Dim MATCH_I As Integer = -1
                                ' A channel with no processed result is skipped, and later
                                ' channels are still tried.
                                MATCH_I = s.ReturnProcessedResultChannelIndex(i_ch)
                                If MATCH_I >= 0 Then

                                    tDataY = s.ProcessedData(MATCH_I).val
                                    n_temp = s.Name & ": " & cha.Name & ".F"
                                    yAxisText = "Force (kN)"
                                    If tDataY IsNot Nothing Then
                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, cha.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = s.MyMarker
                                        MM.ShowMarker = True
                                        MMC.Add(MM)
                                    End If
                                End If
                            End If
                    End Select
                Next
            End If
            If MMC.Count = 0 Then
                Return Nothing
            Else
                Return MMC
            End If
        End Function

#End Region

#Region "Fracture Water Level GRAPH"
        ''' <summary>
        ''' Adds one curve per water-level channel. The title takes the units of the last channel
        ''' read.
        ''' </summary>
        Public Shared Function UpdateWaterLevelGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one channel's error does not stop the others or
            ' the alert lines.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' This default is used only when TYPE_GRAPH is neither water-level view.
            Dim sTitle As String = "Water Level"
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_WATER_LEVEL Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Select Case TYPE_GRAPH
                                Case TYPE_WATER_LEVEL
                                    ' The loop uses the position xi both for S.Sensors and for the
                                    ' series lookups.
                                    For xi = 0 To S.Sensors.Count - 1
                                        ' Water-level channels are those whose TYPE equals the
                                        ' value of TYPE_STRESS_3D.
                                        If S.Sensors(xi).TYPE = TYPE_STRESS_3D Then
                                            tDataY = S.ReturnChannelResultValueArray(xi)
                                            ' The depth in the name is rounded to 3 decimals; for
                                            ' example, 12.34567 gives "@12.346".
                                            Dim n_temp = S.Name & ": " & S.Sensors(xi).Name & "@" & CStr(Math.Round(S.Sensors(xi).Depth, 3))
                                            sTitle = "Water Level (" & S.Sensors(xi).UNITS & ")"
                                            MM = Nothing
                                            If tDataY IsNot Nothing Then

                                                If S.Sensors(xi) IsNot Nothing Then
                                                    ' Channel settings, when present, set the colour,
                                                    ' width and marker, as for load-cell channels.
                                                    If S.Sensors(xi).HasGraphSettings = True Then

                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.Sensors(xi).MyColor, tDataX, tDataY)
                                                        MM.Width = CInt(Math.Max(S.Sensors(xi).LineWidth, 1))
                                                        MM.Symbol = S.Sensors(xi).MyMarker
                                                        MM.ShowMarker = True

                                                    Else

                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                        MM.Width = CInt(Math.Max(S.LineWidth, 1))
                                                        MM.Symbol = S.MyMarker
                                                        MM.ShowMarker = True

                                                    End If
                                                Else

                                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                    MM.Width = 1
                                                    MM.Symbol = S.MyMarker
                                                    MM.ShowMarker = True

                                                End If

                                                ' Each water-level channel with data adds one curve,
                                                ' named with its rounded depth.
                                                gr.addCurve(MM)

                                            End If
                                        End If
                                    Next

                                ' The delta view uses the same channels and styling but reads
                                ' delta series.
                                Case TYPE_WATER_LEVEL_DELTA
                                    For xi = 0 To S.Sensors.Count - 1
                                        If S.Sensors(xi).TYPE = TYPE_STRESS_3D Then
                                            tDataY = S.ReturnChannelResultDeltaArray(xi)
                                            ' The capital delta goes between the channel name and
                                            ' the @ sign. For example, a depth of 4.5 still gives
                                            ' @4.5 after rounding.
                                            Dim n_temp = S.Name & ": " & S.Sensors(xi).Name & GREEK_DELTA_CAP & "@" & CStr(Math.Round(S.Sensors(xi).Depth, 3))
                                            sTitle = "Change Water Level (" & S.Sensors(xi).UNITS & ")"
                                            MM = Nothing
                                            If tDataY IsNot Nothing Then

                                                If S.Sensors(xi) IsNot Nothing Then
                                                    If S.Sensors(xi).HasGraphSettings = True Then

                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.Sensors(xi).MyColor, tDataX, tDataY)
                                                        MM.Width = CInt(Math.Max(S.Sensors(xi).LineWidth, 1))
                                                        MM.Symbol = S.Sensors(xi).MyMarker
                                                        MM.ShowMarker = True

                                                    Else

                                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                        MM.Width = CInt(Math.Max(S.LineWidth, 1))
                                                        MM.Symbol = S.MyMarker
                                                        MM.ShowMarker = True

                                                    End If
                                                Else

                                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                    MM.Width = 1
                                                    MM.Symbol = S.MyMarker
                                                    MM.ShowMarker = True

                                                End If

                                                gr.addCurve(MM)

                                            End If
                                        End If
                                    Next
                            End Select


                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Water-level alerts are alerts with UNIT_TYPE 3 for TYPE_WATER_LEVEL. The delta view
            ' gets none.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_WATER_LEVEL)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Returns the list of curves, or Nothing when there are none or the collection has no
        ''' dates.
        ''' </summary>
        Public Shared Function GenerateWaterLevelGraph(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As List(Of DEEPEX2014.correlationControl.GraphCurve)
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so a failing lookup throws to the caller.
            s.PassDateToDouble(tDataX)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                Dim MMC As New List(Of DEEPEX2014.correlationControl.GraphCurve)

                Select Case TYPE_GRAPH

                    Case TYPE_WATER_LEVEL
                        For xi = 0 To s.Sensors.Count - 1
                            If s.Sensors(xi).TYPE = TYPE_STRESS_3D Then
                                tDataY = s.ReturnChannelResultValueArray(xi)
                                n_temp = s.Name & ": " & s.Sensors(xi).Name & "@" & CStr(Math.Round(s.Sensors(xi).Depth, 3))
                                ' yAxisText is set before the data check, so it ends with the
                                ' units of the last matching channel even if that channel had no
                                ' data.
                                yAxisText = "Water Level (" & s.Sensors(xi).UNITS & ")"
                                If tDataY IsNot Nothing Then
                                    ' MM is declared per channel and is always assigned by one of
                                    ' the three branches before it is added.
                                    Dim MM As DEEPEX2014.correlationControl.GraphCurve

                                    If s.Sensors(xi) IsNot Nothing Then
                                        If s.Sensors(xi).HasGraphSettings = True Then

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.Sensors(xi).MyColor, tDataX, tDataY)
                                            MM.Width = CInt(Math.Max(s.Sensors(xi).LineWidth, 1))
                                            MM.Symbol = s.Sensors(xi).MyMarker
                                            MM.ShowMarker = True

                                        Else

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                            MM.Width = CInt(Math.Max(s.LineWidth, 1))
                                            MM.Symbol = s.MyMarker
                                            MM.ShowMarker = True

                                        End If
                                    Else

                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = s.MyMarker
                                        MM.ShowMarker = True

                                    End If

                                    MMC.Add(MM)

                                End If
                            End If
                        Next
                    Case TYPE_WATER_LEVEL_DELTA
                        For xi = 0 To s.Sensors.Count - 1
                            If s.Sensors(xi).TYPE = TYPE_STRESS_3D Then
                                tDataY = s.ReturnChannelResultDeltaArray(xi)
                                n_temp = s.Name & ": " & s.Sensors(xi).Name & GREEK_DELTA_CAP & "@" & CStr(Math.Round(s.Sensors(xi).Depth, 3))
                                yAxisText = "Change Water Level (" & s.Sensors(xi).UNITS & ")"
                                If tDataY IsNot Nothing Then
                                    Dim MM As DEEPEX2014.correlationControl.GraphCurve
                                    If s.Sensors(xi) IsNot Nothing Then
                                        If s.Sensors(xi).HasGraphSettings = True Then

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.Sensors(xi).MyColor, tDataX, tDataY)
                                            MM.Width = CInt(Math.Max(s.Sensors(xi).LineWidth, 1))
                                            MM.Symbol = s.Sensors(xi).MyMarker
                                            MM.ShowMarker = True

                                        Else

                                            MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                            MM.Width = CInt(Math.Max(s.LineWidth, 1))
                                            MM.Symbol = s.MyMarker
                                            MM.ShowMarker = True

                                        End If
                                    Else

                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = s.MyMarker
                                        MM.ShowMarker = True

                                    End If
                                    MMC.Add(MM)
                                End If
                            End If
                        Next
                End Select
                ' An empty list falls through to Return Nothing.
                If MMC.Count > 0 Then Return MMC

            End If
            Return Nothing
        End Function

#End Region

#Region "Slough Graph"

        ''' <summary>
        ''' Draws a profile at MyDate for each collection whose GeneralType is
        ''' BOREHOLE_TYPE_PRESSURE_CELL_DELTA, with position along X.
        ''' </summary>
        Public Shared Sub UpdateSloughGraphsOnDate(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef MyDate As Date, OptClearGraphs As Boolean, IncludeAll As Boolean)
            ' A failing statement is skipped, so one collection's error leaves the other profiles
            ' and the titles in place.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            ' Position runs along X, so the axis is Linear.
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear


            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            ' Automatic magnitude applies to the position axis, as in the rebar profile.
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = True
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Slough"

            ' Only TYPE_ON_OFF changes the title; any other type keeps "Slough".
            Select Case TYPE_GRAPH
                Case TYPE_ON_OFF
                    sTitle = "Slough (0=BROKEN, 1= ON)"
            End Select
            For Each S In L
                ' Slough collections are those whose GeneralType is
                ' BOREHOLE_TYPE_PRESSURE_CELL_DELTA, the same test as in the time-series slough
                ' graph.
                If S.GeneralType = BOREHOLE_TYPE_PRESSURE_CELL_DELTA Then
                    If S.IsActive = True Or IncludeAll = True Then
                        ' UseColor is False, so each collection keeps its own colour.
                        UpdateSloughGraphOnDate(S, gr, MyDate, TYPE_GRAPH, False, Color.Red)

                    End If
                End If
            Next

            gr.YAxisTitle = sTitle
            ' Position uses the site's depth units, since the profile points come from channel
            ' Depth.
            gr.XAxisTitle = "Position (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            ' The zoom-out follows all profiles, so the axes fit every collection.
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()

        End Sub

        ''' <summary>
        ''' The channels come from ReturnMatchingSensorIndexList given the value of TYPE_STRAIN.
        ''' Only TYPE_ON_OFF fills the arrays, using the raw readings. Any other TYPE_GRAPH draws a
        ''' curve whose points are all zero.
        ''' </summary>
        Public Shared Sub UpdateSloughGraphOnDate(ByRef s As MOD_TiltMeter.SensorCollection,
                                             ByRef gr As correlationControl.CorrelationValuePicker,
                                             ByRef MyDate As Date, ByRef TYPE_GRAPH As Integer, ByRef UseColor As Boolean,
                                             ByRef MyColor As Color)


            Dim RDate As Double
            RDate = MyDate.ToOADate


            Dim N_i As New List(Of Integer)
            N_i = s.ReturnMatchingSensorIndexList(TYPE_STRAIN)
            If N_i Is Nothing Then Exit Sub
            If N_i.Count = 0 Then Exit Sub
            Dim rx As MOD_TiltMeter.SensorCompleteReading = s.ReturnReadingOnDate(MyDate)
            ' No reading at MyDate means no curve for this collection.
            If rx Is Nothing Then Exit Sub
            Dim Mm As correlationControl.GraphCurve = Nothing
            Dim n_temp As String = s.Name & ": " & rx.MyDate.ToString
            Dim ArraySize As Integer = N_i.Count - 1
            Dim tDataX(ArraySize) As Double, tDataY(ArraySize) As Double
            Dim PIndex As Integer
            Select Case TYPE_GRAPH
                Case TYPE_ON_OFF


                    ' A negative index ends the method, even though only rx is read below.
                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    If PIndex < 0 Then Exit Sub
                    For i = 0 To N_i.Count - 1
                        tDataX(i) = s.Sensors(N_i(i)).Depth
                        ' Each point is a channel's RAW reading placed at its Depth along the X
                        ' axis.
                        tDataY(i) = rx.READ(N_i(i)).RAW
                    Next

            End Select

            'sort by depth

            For i = 0 To ArraySize - 1
                For i2 = i + 1 To ArraySize
                    If tDataX(i) > tDataX(i2) Then
                        SwapValues(tDataX(i), tDataX(i2))
                        SwapValues(tDataY(i), tDataY(i2))
                    End If
                Next
            Next

            ' UpdateSloughGraphsOnDate passes False, so there the collection colour is used.
            If UseColor = True Then
                Mm = New correlationControl.GraphCurve(n_temp, MyColor, tDataX, tDataY)
            Else
                Mm = New correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
            End If

            Mm.Width = 1
            Mm.Symbol = s.MyMarker
            Mm.ShowMarker = True
            gr.addCurve(Mm)
            ' Slough values run upward, so any reversal left on the Y axis by a thermal profile is
            ' undone.
            gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
        End Sub

        ''' <summary>
        ''' TYPE_GRAPH does not change what is drawn here. Every slough collection contributes
        ''' processed result 7. Unlike the other time-series graphs, no alert lines are added.
        ''' </summary>
        Public Shared Function UpdateSloughGraphsVsDateGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one collection's error does not stop the rest.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Slough"
            Dim n_temp As String
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_PRESSURE_CELL_DELTA Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Dim pDataY() As Double = Nothing
                            ' Processed result 7 supplies the whole series, and no channel is
                            ' read.
                            tDataY = S.ReturnProcessedResultArray(7)
                            ' The curve name ends in .max after the delta sign.
                            n_temp = S.Name & "." & GREEK_DELTA & ".max"
                            sTitle = "Slough (Broken=0, 1= ON)"

                            If tDataY IsNot Nothing Then
                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                MM.Width = 1
                                MM.Symbol = S.MyMarker
                                MM.ShowMarker = True
                                gr.addCurve(MM)
                            End If
                        End If
                    End If
                End If

            Next
            ' The title is replaced whenever any slough collection has dates, so the plain Slough
            ' default shows only when none does.
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
        End Function


        ''' <summary>
        ''' Ignores TYPE_GRAPH. Returns the processed result 7 curve, or Nothing when there are no
        ''' dates or no such result.
        ''' </summary>
        Public Shared Function GenerateSloughGraphCurve(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As DEEPEX2014.correlationControl.GraphCurve
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so a failing lookup throws to the caller.
            s.PassDateToDouble(tDataX)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                Dim pDataY() As Double = Nothing

                tDataY = s.ReturnProcessedResultArray(7)
                n_temp = s.Name & "." & GREEK_DELTA & ".max"
                ' yAxisText is set before the series is checked, so it changes even when Nothing
                ' is returned.
                yAxisText = "Slough (Broken=0, 1= ON)"

                If tDataY IsNot Nothing Then
                    Dim MM As New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                    MM.Width = 1
                    MM.Symbol = s.MyMarker
                    MM.ShowMarker = True
                    Return MM

                End If

            End If
            Return Nothing
        End Function
#End Region

#Region "DISPLACEMENT METER GRAPHS"
        ''' <summary>
        ''' Displacement meters are collections whose GeneralType is BOREHOLE_TYPE_STRESS_3D. The
        ''' change in x reads delta slot 14, and its title stays "Displacement (mm)".
        ''' </summary>
        Public Shared Function UpdateDisplacementMeterGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one meter's error leaves the others and the alert
            ' lines in place.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Displacement (mm)"
            ' nTitle holds the curve name here, and every case that sets tDataY also sets it.
            Dim nTitle As String

            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_STRESS_3D Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Select Case TYPE_GRAPH
                                Case TYPE_TEMPERATURE
                                    ' Temperature comes from slot 6, as for crack meters.
                                    tDataY = S.ReturnResultValueArray(6)
                                    nTitle = S.Name
                                    sTitle = "Temperature"
                                Case TYPE_TEMPERATURE_DELTA
                                    tDataY = S.ReturnResultDeltaArray(6)
                                    nTitle = S.Name & GREEK_DELTA
                                    sTitle = "Temperature"
                                Case TYPE_CRACKMETER_DX
                                    ' The x change is read from delta slot 14, not the crack
                                    ' meter's slot 5, although both views share
                                    ' TYPE_CRACKMETER_DX.
                                    tDataY = S.ReturnResultDeltaArray(14)
                                    nTitle = S.Name & "-" & GREEK_DELTA & "x"
                            End Select
                            If tDataY IsNot Nothing Then
                                MM = New DEEPEX2014.correlationControl.GraphCurve(nTitle, S.MyColor, tDataX, tDataY)
                                MM.Width = 1
                                MM.Symbol = S.MyMarker
                                MM.ShowMarker = True
                                gr.addCurve(MM)
                            End If
                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' Displacement meter alerts are temperature-unit alerts for TYPE_TEMPERATURE and
            ' length-unit alerts for TYPE_CRACKMETER_DX.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_STRESS_3D)
            gr.Refresh()
            gr.Invalidate()
        End Function
#End Region

#Region "3D STRESS COLLECTION METER GRAPHS"
        ''' <summary>
        ''' Temperature cases add one curve per collection. TYPE_STRESS_3D adds one curve per stress
        ''' channel, and the title takes the units of the last channel read.
        ''' </summary>
        Public Shared Function Update3DStressMeterGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one channel's error does not stop the others or
            ' the alert lines.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            ' Stress stays the title only if no stress channel was read and TYPE_GRAPH is not a
            ' temperature case.
            Dim sTitle As String = "Stress"
            Dim n_temp As String
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_STRESS_3D_COLLECTION Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            Select Case TYPE_GRAPH
                                Case TYPE_TEMPERATURE
                                    tDataY = S.ReturnResultValueArray(6)
                                    n_temp = S.Name
                                    sTitle = "Temperature"
                                    If tDataY IsNot Nothing Then
                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = S.MyMarker
                                        MM.ShowMarker = True
                                        gr.addCurve(MM)
                                    End If
                                Case TYPE_TEMPERATURE_DELTA
                                    tDataY = S.ReturnResultDeltaArray(6)
                                    n_temp = S.Name & GREEK_DELTA
                                    sTitle = "Temperature"
                                    If tDataY IsNot Nothing Then
                                        MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                        MM.Width = 1
                                        MM.Symbol = S.MyMarker
                                        MM.ShowMarker = True
                                        gr.addCurve(MM)
                                    End If
                                ' Each stress channel gives its own curve, so one collection can
                                ' add several.
                                Case TYPE_STRESS_3D
                                    Dim i_ch As Integer = -1
                                    For Each cha In S.Sensors
                                        i_ch += 1
                                        ' Stress channels are those whose TYPE equals
                                        ' TYPE_PRESSURE, BOREHOLE_TYPE_PRESSURE_CELL_DELTA or
                                        ' TYPE_EXTENSOMETER_DX. They all use the collection's
                                        ' colour and marker, so only their names tell them apart.
                                        If cha.TYPE = TYPE_PRESSURE Or cha.TYPE = BOREHOLE_TYPE_PRESSURE_CELL_DELTA Or cha.TYPE = TYPE_EXTENSOMETER_DX Then
                                            ' Resetting first means that, if the lookup throws and
                                            ' is skipped, the previous channel's series is not
                                            ' drawn again under this channel's name.
                                            tDataY = Nothing
                                            tDataY = S.ReturnChannelResultValueArray(i_ch)
                                            ' The depth in the name is rounded to 2 decimals; for
                                            ' example, 7.4567 gives "@7.46".
                                            n_temp = S.Name & "-" & GREEK_Sigma & "." & cha.Name & "@" & CStr(Math.Round(cha.Depth, 2))
                                            sTitle = "Stress (" & cha.UNITS & ")"

                                            If tDataY IsNot Nothing Then
                                                MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                                MM.Width = 1
                                                MM.Symbol = S.MyMarker
                                                MM.ShowMarker = True
                                                gr.addCurve(MM)
                                            End If

                                        End If
                                    Next
                            End Select
                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' 3D stress alerts are temperature-unit alerts for TYPE_TEMPERATURE and stress-unit
            ' alerts for TYPE_STRESS_3D. The delta view gets none.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, BOREHOLE_TYPE_STRESS_3D_COLLECTION)
            gr.Refresh()
            gr.Invalidate()
        End Function

        ''' <summary>
        ''' Draws a stress profile at MyDate for each 3D stress collection, with position along X.
        ''' </summary>
        Public Shared Sub Update3DStressCollectionGraphsOnDate(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef MyDate As Date, OptClearGraphs As Boolean, IncludeAll As Boolean)
            ' A failing statement is skipped, so one collection's error leaves the other profiles
            ' and the titles in place.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear


            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            ' Automatic magnitude applies to the position axis.
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = True
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Stress"

            Select Case TYPE_GRAPH
                Case TYPE_STRESS_3D
                    sTitle = "Stress"
            End Select
            For Each S In L
                If S.GeneralType = BOREHOLE_TYPE_STRESS_3D_COLLECTION Then
                    If S.IsActive = True Or IncludeAll = True Then
                        ' Each collection adds its own profile in its own colour, because UseColor
                        ' is False.
                        Update3DstressGraphOnDate(S, gr, MyDate, TYPE_GRAPH, False, Color.Red)
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            ' Position uses the site's depth units, since the points come from channel Depth.
            gr.XAxisTitle = "Position (" & UnitDescribeString(MySite.UnitsDepth) & ")"
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
        End Sub

        ''' <summary>
        ''' Builds one stress profile at MyDate from every channel matched by TYPE_PRESSURE,
        ''' TYPE_PRESSURE_DELTA or TYPE_EXTENSOMETER_DX and adds it to gr. It exits without drawing
        ''' when nothing matches, there is no reading, or the reading index is negative.
        ''' </summary>
        Public Shared Sub Update3DstressGraphOnDate(ByRef s As MOD_TiltMeter.SensorCollection,
                                                         ByRef gr As correlationControl.CorrelationValuePicker,
                                                         ByRef MyDate As Date, ByRef TYPE_GRAPH As Integer, ByRef UseColor As Boolean,
                                                         ByRef MyColor As Color)

            Dim RDate As Double
            RDate = MyDate.ToOADate
            Dim PRESSURE_DELTA_INDEX As New List(Of Integer)
            Dim PRESSURE_CELL_INDEX As New List(Of Integer)
            Dim EXTENSOMETER_INDEX As New List(Of Integer)
            ' The list named PRESSURE_DELTA_INDEX starts with the TYPE_PRESSURE matches, and the
            ' TYPE_PRESSURE_DELTA and TYPE_EXTENSOMETER_DX matches are appended to it. Their order
            ' does not matter, because the points are sorted by depth further down.
            PRESSURE_DELTA_INDEX = s.ReturnMatchingSensorIndexList(TYPE_PRESSURE)
            PRESSURE_CELL_INDEX = s.ReturnMatchingSensorIndexList(TYPE_PRESSURE_DELTA)
            EXTENSOMETER_INDEX = s.ReturnMatchingSensorIndexList(TYPE_EXTENSOMETER_DX)
            ' When neither the second nor the third lookup gave a list, the first lookup's result
            ' is used as it is, possibly Nothing.
            If PRESSURE_CELL_INDEX IsNot Nothing Or EXTENSOMETER_INDEX IsNot Nothing Then
                ' If the first lookup gives Nothing, it is replaced by an empty list so the other
                ' matches can still be appended. When all three lookups give Nothing the list
                ' stays Nothing and the method exits.
                If PRESSURE_DELTA_INDEX Is Nothing Then PRESSURE_DELTA_INDEX = New List(Of Integer)
                If PRESSURE_CELL_INDEX IsNot Nothing Then PRESSURE_DELTA_INDEX.AddRange(PRESSURE_CELL_INDEX)
                If EXTENSOMETER_INDEX IsNot Nothing Then PRESSURE_DELTA_INDEX.AddRange(EXTENSOMETER_INDEX)
            End If

            If PRESSURE_DELTA_INDEX Is Nothing Then Exit Sub
            If PRESSURE_DELTA_INDEX.Count = 0 Then Exit Sub
            Dim rx As MOD_TiltMeter.SensorCompleteReading = s.ReturnReadingOnDate(MyDate)
            ' No reading at MyDate means no curve for this collection.
            If rx Is Nothing Then Exit Sub
            Dim Mm As correlationControl.GraphCurve = Nothing
            Dim n_temp As String = s.Name & ": " & rx.MyDate.ToString
            ' For example, 3 pressure matches, 2 delta matches and 1 extensometer match give 6
            ' points, indexed 0 to 5.
            Dim ArraySize As Integer = PRESSURE_DELTA_INDEX.Count - 1
            Dim tDataX(ArraySize) As Double, tDataY(ArraySize) As Double
            Dim PIndex As Integer
            ' Only TYPE_STRESS_3D fills the arrays. Any other TYPE_GRAPH adds a curve whose points
            ' are all zero.
            Select Case TYPE_GRAPH
                Case TYPE_STRESS_3D

                    PIndex = s.ReturnReadingIndexOnDate(MyDate)
                    ' A negative index ends the method, even though the values come from rx.
                    If PIndex < 0 Then Exit Sub
                    For i = 0 To PRESSURE_DELTA_INDEX.Count - 1
                        tDataX(i) = s.Sensors(PRESSURE_DELTA_INDEX(i)).Depth
                        ' This profile plots the raw readings, not the computed values.
                        tDataY(i) = rx.READ(PRESSURE_DELTA_INDEX(i)).RAW
                    Next

            End Select

            'sort by depth

            For i = 0 To ArraySize - 1
                For i2 = i + 1 To ArraySize
                    If tDataX(i) > tDataX(i2) Then
                        SwapValues(tDataX(i), tDataX(i2))
                        SwapValues(tDataY(i), tDataY(i2))
                    End If
                Next
            Next

            ' The update method passes False, so the collection colour is used.
            If UseColor = True Then
                Mm = New correlationControl.GraphCurve(n_temp, MyColor, tDataX, tDataY)
            Else
                Mm = New correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
            End If

            Mm.Width = 1
            Mm.Symbol = s.MyMarker
            Mm.ShowMarker = True
            gr.addCurve(Mm)
            ' Stress values run upward, so any reversal left by a thermal profile is undone.
            gr.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
        End Sub

        ''' <summary>
        ''' Returns the list of curves, or Nothing. The temperature-delta case returns right after
        ''' adding its curve, which gives the same result as falling through.
        ''' </summary>
        Public Shared Function Generate3DStressGraph(ByRef s As MOD_TiltMeter.SensorCollection, ByRef TYPE_GRAPH As Integer, ByRef yAxisText As String) As List(Of DEEPEX2014.correlationControl.GraphCurve)
            Dim tDataX() As Double, tDataY() As Double
            ' This method has no error handler, so a failing lookup throws to the caller.
            s.PassDateToDouble(tDataX)
            If tDataX IsNot Nothing Then
                Dim n_temp As String
                tDataY = Nothing
                Dim MMC As New List(Of DEEPEX2014.correlationControl.GraphCurve)
                Select Case TYPE_GRAPH
                    Case TYPE_TEMPERATURE
                        tDataY = s.ReturnResultValueArray(6)
                        n_temp = s.Name
                        yAxisText = "Temperature"
                        If tDataY IsNot Nothing Then
                            Dim MM2 As New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                            MM2.Width = 1
                            MM2.Symbol = s.MyMarker
                            MM2.ShowMarker = True
                            MMC.Add(MM2)
                        End If
                    Case TYPE_TEMPERATURE_DELTA
                        tDataY = s.ReturnResultDeltaArray(6)
                        n_temp = s.Name & GREEK_DELTA
                        yAxisText = "Temperature"
                        If tDataY IsNot Nothing Then
                            Dim MM2 As New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                            MM2.Width = 1
                            MM2.Symbol = s.MyMarker
                            MM2.ShowMarker = True
                            MMC.Add(MM2)
                            Return MMC
                        End If
                    Case TYPE_STRESS_3D
                        Dim i_ch As Integer = -1
                        For Each cha In s.Sensors
                            i_ch += 1
                            ' Stress channels are chosen by the same three TYPE values as in
                            ' Update3DStressMeterGraphs.
                            If cha.TYPE = TYPE_PRESSURE Or cha.TYPE = BOREHOLE_TYPE_PRESSURE_CELL_DELTA Or cha.TYPE = TYPE_EXTENSOMETER_DX Then
                                tDataY = Nothing
                                tDataY = s.ReturnChannelResultValueArray(i_ch)
                                n_temp = s.Name & "-" & GREEK_Sigma & "." & cha.Name & "@" & CStr(Math.Round(cha.Depth, 2))
                                ' yAxisText takes each stress channel's units in turn, so the last
                                ' one tried wins.
                                yAxisText = "Stress (" & cha.UNITS & ")"
                                If tDataY IsNot Nothing Then
                                    Dim MM2 As New DEEPEX2014.correlationControl.GraphCurve(n_temp, s.MyColor, tDataX, tDataY)
                                    MM2.Width = 1
                                    MM2.Symbol = s.MyMarker
                                    MM2.ShowMarker = True
                                    MMC.Add(MM2)
                                End If
                            End If

                        Next
                End Select
                ' An empty list gives Nothing.
                If MMC.Count = 0 Then
                    Return Nothing
                Else

                    Return MMC
                End If

            End If
            Return Nothing

        End Function

#End Region

#Region "Sensor Generic GRAPHS"
        ''' <summary>
        ''' For every collection whose GeneralType is in INSTR_TYPES, adds one curve per channel,
        ''' showing values, deltas or raw readings. All curves use the collection's colour. The
        ''' title stays "Values", and no alert lines are added.
        ''' </summary>
        Public Shared Function UpdateSensorGenericGraphs(ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef INSTR_TYPES As List(Of Integer), ByRef TYPE_GRAPH As Integer, ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef OptClearGraphs As Boolean, ByRef IncludeAll As Boolean)
            ' A failing statement is skipped, so one channel's error does not stop the rest.
            On Error Resume Next
            If OptClearGraphs = True Then gr.clearCurves()
            gr.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            gr.GraphControl.GraphPane.GraphObjList.Clear()
            gr.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
            gr.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            gr.GraphControl.GraphPane.XAxis.Scale.Mag = 1
            Dim tDataX() As Double, tDataY() As Double
            Dim MM As DEEPEX2014.correlationControl.GraphCurve = Nothing
            Dim MyMin As Double, MyMax As Double, MyIndex As Integer = -1
            Dim sTitle As String = "Values"
            Dim n_temp As String
            For Each S In L
                ' INSTR_TYPES decides which kinds are drawn, and an empty list draws nothing.
                If INSTR_TYPES.Contains(S.GeneralType) Then
                    If S.IsActive = True Or IncludeAll = True Then
                        S.PassDateToDouble(tDataX)
                        MM = Nothing
                        If tDataX IsNot Nothing Then
                            tDataY = Nothing
                            ' si is both the position in S.Sensors and the series index.
                            For si = 0 To S.Sensors.Count - 1
                                ' A TYPE_GRAPH other than these three leaves tDataY as Nothing for
                                ' every channel, so nothing is drawn.
                                Select Case TYPE_GRAPH
                                    Case TYPE_CHANNEL_VALUES
                                        tDataY = S.ReturnChannelResultValueArray(si)
                                        n_temp = S.Name & "-" & S.Sensors(si).Name & ".val"
                                    Case TYPE_CHANNEL_DELTA
                                        tDataY = S.ReturnChannelResultDeltaArray(si)
                                        n_temp = S.Name & "-" & S.Sensors(si).Name & "." & GREEK_DELTA_CAP
                                    Case TYPE_CHANNEL_RAW_DATA
                                        tDataY = S.ReturnChannelRawValueArray(si)
                                        n_temp = S.Name & "-" & S.Sensors(si).Name & ".raw"
                                End Select
                                ' Each case assigns tDataY before this test, so a channel with no
                                ' series simply adds no curve.
                                If tDataY IsNot Nothing Then
                                    MM = New DEEPEX2014.correlationControl.GraphCurve(n_temp, S.MyColor, tDataX, tDataY)
                                    MM.Width = 1
                                    MM.Symbol = S.MyMarker
                                    MM.ShowMarker = True
                                    gr.addCurve(MM)
                                End If
                            Next
                        End If
                    End If
                End If
            Next
            gr.YAxisTitle = sTitle
            gr.XAxisTitle = lstr(9)
            gr.showCheckMinMax(True)
            gr.showSelectorOnly(True)
            gr.GraphControl.ZoomOutAll(gr.GraphControl.GraphPane)
            gr.cmbCurves.Visible = True
            gr.cmbCurves.Editable = False
            gr.Refresh()
            gr.Invalidate()
            ' This second repaint pair matches the other methods, where alert lines fall in
            ' between. Nothing is added between the pairs here.
            gr.Refresh()
            gr.Invalidate()
        End Function
#End Region

#Region "ALERT CURVES"
        ''' <summary>
        ''' Uses the shared alert list MOD_TiltMeter.SensorAlerts as the source of alerts.
        ''' </summary>
        Public Shared Sub AddApplicableAlertCurves(ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef TYPE_GRAPH As Integer, ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef SENSOR_TYPE As Integer)
            ' Callers that do not pass an alert list get the shared one.
            AddApplicableAlertCurves(gr, TYPE_GRAPH, L, SENSOR_TYPE, MOD_TiltMeter.SensorAlerts)

        End Sub

        ''' <summary>
        ''' Draws each applicable alert as a horizontal line at its VALUE, running from the current
        ''' X minimum to the current X maximum. For example, an X scale of 45000 to 45120 and a
        ''' VALUE of 2.5 give the points (45000, 2.5) and (45120, 2.5). The ends are fixed when the
        ''' curve is built, so if the view is later widened past that range, the line does not reach
        ''' the new edges.
        ''' </summary>
        Public Shared Sub AddApplicableAlertCurves(ByRef gr As DEEPEX2014.correlationControl.CorrelationValuePicker, ByRef TYPE_GRAPH As Integer, ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef SENSOR_TYPE As Integer, ByRef SA As List(Of MOD_TiltMeter.SensorChannelAlert))
            Dim aList As New List(Of Integer)
            ' The list holds positions in SA, so SA must be the same list that was passed to
            ' ListOfApplicableAlerts.
            aList = ListOfApplicableAlerts(TYPE_GRAPH, L, SENSOR_TYPE, SA)
            For Each xIndex In aList
                ' xIndex is a position in SA, as returned by ListOfApplicableAlerts.
                Dim xAlert As MOD_TiltMeter.SensorChannelAlert = SA(xIndex)
                Dim Curv As DEEPEX2014.correlationControl.GraphCurve = Nothing
                ' Each line needs exactly two points, at indexes 0 and 1, one for each end.
                Dim nX() As Double = New Double(1) {}
                Dim nY() As Double = New Double(1) {}
                ' Both ends share the alert VALUE, which makes the line horizontal.
                nY(0) = xAlert.VALUE : nY(1) = xAlert.VALUE
                ' Min and Max must already describe the plotted data. Every caller adds alerts
                ' only after ZoomOutAll and a repaint; called earlier, the line would span
                ' whatever range the pane showed before.
                nX(0) = gr.GraphControl.GraphPane.XAxis.Scale.Min : nX(1) = gr.GraphControl.GraphPane.XAxis.Scale.Max
                ' The curve is named Alert: followed by the alert's NAME and uses the alert's own
                ' colour.
                Curv = New DEEPEX2014.correlationControl.GraphCurve("Alert: " & xAlert.NAME, xAlert.MyColor, nX, nY)
                Curv.Width = 1
                ' ShowMarker is False, so the Square symbol is never drawn and the alert shows as
                ' a plain line.
                Curv.Symbol = ZedGraph.SymbolType.Square
                Curv.ShowMarker = False
                ' The alert is added like any data curve, so clearCurves removes it too.
                gr.addCurve(Curv)
            Next
        End Sub

        ''' <summary>
        ''' Returns indexes into SA, not alerts. An alert is included when its UNIT_TYPE fits the
        ''' graph type and it is tagged either on a collection whose GeneralType is SENSOR_TYPE or
        ''' on one of that collection's channels. Each index appears at most once in the result.
        ''' </summary>
        Public Shared Function ListOfApplicableAlerts(ByRef TYPE_GRAPH As Integer, ByRef L As List(Of MOD_TiltMeter.SensorCollection), ByRef SENSOR_TYPE As Integer, ByRef SA As List(Of MOD_TiltMeter.SensorChannelAlert)) As List(Of Integer)

            ' Assigning to the function name sets the return value. The list is filled in place
            ' and returned at End Function.
            ListOfApplicableAlerts = New List(Of Integer)

            ' AlertIndex is reused for every tag, and -1 marks no match.
            Dim AlertIndex As Integer = -1

            Dim GraphTypes As New List(Of Integer)
            ' UnitTypes holds the unit types an alert may have to pass the checks below, and each
            ' case fills it for its graph type.
            Dim UnitTypes As New List(Of Integer)

            ' A graph type whose case adds no unit type gets no alerts at all, because the unit
            ' check below can never pass. This holds for the temperature delta, load-cell delta,
            ' tilt direction, pressure delta, water-level delta, on/off, z-axis and all three
            ' generic channel graphs.
            Select Case TYPE_GRAPH

                Case TYPE_TEMPERATURE
                    GraphTypes.Add(BOREHOLE_RESULT_TEMPERATURE)
                    GraphTypes.Add(TYPE_LOADCELL_FORCE)
                    ' Temperature graphs accept alerts whose UNIT_TYPE is UNIT_TYPE_TEMP, for any
                    ' sensor kind.
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_TEMP)

                Case TYPE_TEMPERATURE_DELTA

                Case TYPE_TILTMETER_DELTA_COMB

                    GraphTypes.Add(1)
                    GraphTypes.Add(2)
                    ' The combined tilt view accepts tilt-unit alerts, like the a-axis, b-axis and
                    ' 3D combined views.
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_TILT)

                Case TYPE_TILTMETER_DELTA_Aaxis
                    GraphTypes.Add(1)
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_TILT)

                Case TYPE_TILTMETER_DELTA_Baxis
                    GraphTypes.Add(2)
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_TILT)

                Case TYPE_TILTMETER_DELTA_DIR

                Case TYPE_LOADCELL_FORCE
                    GraphTypes.Add(3)
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_FORCE)

                Case TYPE_LOADCELL_FORCE_DELTA


                Case TYPE_CRACKMETER_DX
                    GraphTypes.Add(BOREHOLE_TYPE_CRACKMETER_DX_RAW)
                    GraphTypes.Add(TYPE_FORCE)
                    GraphTypes.Add(TYPE_STRAIN)
                    ' The crack meter constant also serves the convergence, displacement and rebar
                    ' raw views, so all of them accept length-unit alerts.
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_LENGTH)

                Case TYPE_PRESSURE
                    GraphTypes.Add(7)
                    ' Only the value pressure view accepts pressure alerts.
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_PRESSURE)
                Case TYPE_PRESSURE_DELTA

                Case TYPE_EXTENSOMETER_DX
                    GraphTypes.Add(8)
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_LENGTH)

                Case TYPE_EXTENSOMETER_DX_TOTAL
                    GraphTypes.Add(8)
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_LENGTH)

                Case TYPE_STRESS_3D

                    GraphTypes.Add(TYPE_PRESSURE)
                    GraphTypes.Add(TYPE_PRESSURE_DELTA)
                    GraphTypes.Add(TYPE_EXTENSOMETER_DX)
                    ' The stress view accepts stress-unit alerts.
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_STRESS)

                Case TYPE_FORCE
                    GraphTypes.Add(TYPE_FORCE)
                    ' The rebar force view accepts force-unit alerts, the same unit type as
                    ' load-cell force.
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_FORCE)

                Case TYPE_STRAIN
                    GraphTypes.Add(TYPE_FORCE)
                    GraphTypes.Add(TYPE_EXTENSOMETER_DX_TOTAL)
                    ' Strain accepts alerts whose UNIT_TYPE is 5, given as a plain number.
                    UnitTypes.Add(5)

                Case TYPE_WATER_LEVEL
                    GraphTypes.Add(TYPE_STRESS_3D)
                    ' The water-level view accepts alerts whose UNIT_TYPE is 3, given as a plain
                    ' number.
                    UnitTypes.Add(3)

                Case TYPE_WATER_LEVEL_DELTA


                Case TYPE_ON_OFF

                Case TYPE_TILTMETER_DELTA_Z

                Case TYPE_TILTMETER_DELTA_COMB_3D
                    GraphTypes.Add(1)
                    GraphTypes.Add(2)
                    GraphTypes.Add(TYPE_WATER_LEVEL)
                    ' The 3D combined tilt view accepts tilt-unit alerts, like the other tilt
                    ' views.
                    UnitTypes.Add(MOD_TiltMeter.UNIT_TYPE_TILT)

                Case TYPE_CHANNEL_RAW_DATA

                Case TYPE_CHANNEL_VALUES

                Case TYPE_CHANNEL_DELTA

            End Select

            For Each S In L

                ' Only collections of the requested kind are searched. Alerts tagged on other
                ' kinds are not drawn, even if their units fit.
                If S.GeneralType = SENSOR_TYPE Then

                    ' A tag on the collection applies only when the collection has a channel
                    ' matching one of the alert's CHANNELTYPES.
                    If S.AlertTags IsNot Nothing Then
                        ' Each tag on the collection is looked up in SA by ReturnIndexFromTag.
                        For Each sAlert In S.AlertTags
                            ' A tag that yields no index of 0 or more is ignored.
                            AlertIndex = MOD_TiltMeter.SensorChannelAlert.ReturnIndexFromTag(SA, sAlert)
                            If AlertIndex >= 0 Then

                                ' An alert applies through the collection only if one of its
                                ' channel types matches a channel.
                                For Each chanType In SA(AlertIndex).CHANNELTYPES
                                    Dim I_cha As Integer = -1
                                    ' A negative index means no channel has that type, and that
                                    ' channel type adds nothing.
                                    I_cha = S.ReturnMatchingSensorIndex(chanType)
                                    If I_cha >= 0 Then
                                        ' The index is added once per matching channel type, so
                                        ' one alert can be added several times here; the
                                        ' duplicates are removed at the end.
                                        If UnitTypes.Contains(SA(AlertIndex).UNIT_TYPE) Then
                                            ListOfApplicableAlerts.Add(AlertIndex)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If

                    'CHECK CHANNELS FOR ALERT TAGS
                    For Each xCha In S.Sensors
                        ' A tag on a channel skips the channel-type match. Any tagged alert with a
                        ' fitting unit type is added once per entry in its CHANNELTYPES, so an
                        ' alert whose CHANNELTYPES is empty is never added by either path.
                        If xCha.AlertTags IsNot Nothing Then
                            ' Each tag on a channel is looked up in the same way as a collection
                            ' tag.
                            For Each sAlert In xCha.AlertTags
                                AlertIndex = MOD_TiltMeter.SensorChannelAlert.ReturnIndexFromTag(SA, sAlert)
                                If AlertIndex >= 0 Then
                                    ' For example, an alert with CHANNELTYPES {1, 2}, tagged on a
                                    ' channel and with a fitting unit type, is added twice here
                                    ' and kept once after duplicate removal.
                                    For Each chanTypeIndex In SA(AlertIndex).CHANNELTYPES

                                        ' The unit check is the only filter on this path, and the
                                        ' channel's own TYPE is not compared.
                                        If UnitTypes.Contains(SA(AlertIndex).UNIT_TYPE) Then
                                            ListOfApplicableAlerts.Add(AlertIndex)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next


                End If

            Next



            If ListOfApplicableAlerts IsNot Nothing Then
                ' Duplicates are removed so that each alert line is drawn only once.
                ListRemoveDuplicates(ListOfApplicableAlerts)
            End If

        End Function

#End Region


    End Class
#End Region


End Module
End Namespace
