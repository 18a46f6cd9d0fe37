' Builds topographic monitoring output from measurement sets: point styles, paged report
' instances, full report pages drawn on a Graphics, displacement-versus-time graph curves, graph
' containers placed on model or plan views, and a summary table. GenerateInstanceReport resolves
' an instance's point tags against its group and draws a header, a point table, a map, images and
' one graph per template graph type. The graph-container path runs from a connector tick
' (RegenerateGraphFromMatchTopoConnector) through tag lookups in a Saite to
' GenerateGraphContainerCurvesForTopoMeasurement, which refills the container's curves and appends
' alert lines. The Draw methods then render each visible container to a bitmap and record its
' drawn rectangle.
Imports DeepEx2

Namespace DEEPEX2014
Module MOD_TopoPointReportGen


#Region "REPORT GENERATION, QUICK AND CLEAN"
    ''' <summary>
    ''' Shared-only helper class. Measurement sets are passed in and mutated directly (colours,
    ''' symbols, initial positions), so styling changes persist in the caller's data.
    ''' </summary>
    Public Class TopoPointReportGenerator
        ''' <summary>
        ''' Prepares every measurement set of a group for display. Each set first gets an initial
        ''' position if it has none, and only sets whose colour is still 0 receive a generated
        ''' colour and a random symbol. Sets that already have a non-zero colour keep both their
        ''' colour and their symbol.
        ''' </summary>
        Public Overloads Shared Sub SetTopoGroupSetInitial(ByRef grp As DeepEx2.Monitoring.TopoMonitoring)
            ' A group with no measurement list is left untouched.
            If grp.Measurements Is Nothing Then Exit Sub
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In grp.Measurements
                SetMeasurementSetInitial(m)
                If m.MyColor = 0 Then
                    Dim stp As Integer = Rnd(131)
                    m.MyColor = MOD_InclinoViewer.generateCurveColor().ToArgb
                    ' Int(Rnd() * 9) lies in 0..8, so the symbol index is always in 1..9.
                    m.MySymbol = CInt(Int(Rnd() * 9)) + 1
                End If
            Next
        End Sub
        ''' <summary>
        ''' Unlike SetTopoGroupSetInitial, this restyles every set unconditionally. Existing colours
        ''' and symbols are overwritten, and initial positions are not touched.
        ''' </summary>
        Public Overloads Shared Sub SetTopoStylesRandom(ByRef grp As DeepEx2.Monitoring.TopoMonitoring)
            If grp.Measurements Is Nothing Then Exit Sub
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In grp.Measurements
                Dim stp As Integer = Rnd(131)
                m.MyColor = MOD_InclinoViewer.generateCurveColor().ToArgb
                m.MySymbol = CInt(Int(Rnd() * 9)) + 1
            Next
        End Sub
        ''' <summary>
        ''' List overload that applies the single-group overload to each group in turn. A Nothing
        ''' list is ignored.
        ''' </summary>
        Public Overloads Shared Sub SetTopoColorsDark(ByRef grpl As List(Of DeepEx2.Monitoring.TopoMonitoring))
            If grpl Is Nothing Then Exit Sub
            For Each grp As DeepEx2.Monitoring.TopoMonitoring In grpl
                SetTopoColorsDark(grp)
            Next
        End Sub
        ''' <summary>
        ''' Replaces only the colour of each set with a newly generated curve colour. Symbols are
        ''' left unchanged.
        ''' </summary>
        Public Overloads Shared Sub SetTopoColorsDark(ByRef grp As DeepEx2.Monitoring.TopoMonitoring)
            If grp.Measurements Is Nothing Then Exit Sub
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In grp.Measurements
                m.MyColor = MOD_InclinoViewer.generateCurveColor().ToArgb
            Next
        End Sub
        ''' <summary>
        ''' Fills in a missing initial position from the first recorded point. Sets with no points
        ''' return early, because Points(0) would not exist.
        ''' </summary>
        Public Overloads Shared Sub SetMeasurementSetInitial(ByRef m As DeepEx2.Monitoring.TopoMeasurementSet)
            If m.Points Is Nothing Then Exit Sub
            If m.Points.Count = 0 Then Exit Sub
            ' An initial position of exactly (0, 0, 0) is treated as unset. For example, a set
            ' whose first point is (512.3, 88.1, 10.0) gets that as its initial position. A
            ' genuine position at the exact local origin cannot be distinguished from unset and
            ' would be replaced too.
            If m.InitialPosition.x = 0.0 And m.InitialPosition.y = 0.0 And m.InitialPosition.z = 0.0 Then
                m.InitialPosition.x = m.Points(0).x
                m.InitialPosition.y = m.Points(0).y
                m.InitialPosition.z = m.Points(0).z
            End If
        End Sub

        ''' <summary> returns a list of report instances for this monitoring group, given the template
        ''' </summary>
        ''' <param name="mygroup"></param>
        ''' <param name="templ"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function GenerateTopoInstancesAutoFromGroup(ByRef mygroup As DeepEx2.Monitoring.TopoMonitoring,
                                                                            ByRef templ As MOD_TopoPointReportTemplate.TopoPointReportTemplate,
                                                                            ByRef nMax As Integer) As List(Of MOD_TopoPointReportTemplate.TopoPointReportInstance)

            ' Splits the group's reportable sets into pages of at most nMax points, producing one
            ' instance per page.
            Dim retl As New List(Of MOD_TopoPointReportTemplate.TopoPointReportInstance)
            Dim msl As New List(Of DeepEx2.Monitoring.TopoMeasurementSet)

            ' Sets flagged ExcludeFromReport are dropped before paging, so figure numbers count
            ' only included sets.
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In mygroup.Measurements
                If Not m.ExcludeFromReport Then
                    msl.Add(m)
                End If
            Next

            Dim i2 As Integer = msl.Count - 1
            Dim i1 As Integer
            ' When every set is excluded, the result is Nothing rather than an empty list, and
            ' callers must check for that.
            If msl.Count = 0 Then
                Return Nothing
            End If
            i1 = 0
            ' Worked example with 7 included sets and nMax = 3: i takes 0, 3 and 6, creating
            ' figures 1, 2 and 3. The pages cover indexes 0-2, 3-5 and 6-6, and Math.Min clips the
            ' last page to i2 = 6.
            For i As Integer = 0 To msl.Count - 1 Step nMax
                i1 += 1
                Dim instNew As New MOD_TopoPointReportTemplate.TopoPointReportInstance
                instNew.Name = ""
                instNew.FigureNumber = i1
                instNew.IncludeInReport = True
                instNew.MonitoringGroupTag = mygroup.Tag
                For j As Integer = i To Math.Min(i2, i + nMax - 1)
                    instNew.PointTagList.Add(msl(j).Tag)
                    ' The instance name is the page's set names joined with spaces, which leaves a
                    ' trailing space.
                    instNew.Name = instNew.Name & msl(j).Name & " "
                Next
                instNew.UsesTemplateTag = templ.TAG
                retl.Add(instNew)
            Next

            Return retl

        End Function

        ''' <summary>
        ''' Draws one full report page for an instance onto g. The left column, at x = 0, holds the
        ''' title, point table, map and images, stacked downward with y0. The right column, starting
        ''' at x = templ.ImageWidth, holds the graphs, stacked downward from just below the header
        ''' with pos. The page is templ.GraphWidth + templ.ImageWidth wide.
        ''' </summary>
        Public Overloads Shared Sub GenerateInstanceReport(ByRef g As System.Drawing.Graphics,
                                                           ByRef templ As MOD_TopoPointReportTemplate.TopoPointReportTemplate,
                                                           ByRef t As MOD_TopoPointReportTemplate.TopoPointReportInstance,
                                                           ByRef o As DeepEx2.Monitoring.TopoMonitoring,
                                                           ByRef Date1 As Date, ByRef Date2 As Date,
                                                           ByRef OptAllDates As Boolean,
                                                           ByRef unitsDisp As String, ByRef ImageBaseDirectory As String,
                                                           ByRef ConversionFactor As Double, ByRef iR As Integer,
                                                           ByRef ALRT As List(Of MOD_BuildingClassification.BuildingDamageActionLevelLimitSet))

            ''ADD REPORT CHART

            Dim wTot As Integer = templ.GraphWidth + templ.ImageWidth

            ' pos first tracks the header text lines, then is reset to below the header rule,
            ' where it becomes the top of the first graph.
            Dim pos As Integer = 0
            Dim MyText As String = t.FigureNumber & ": Topographical Monitoring Point Report"

            g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontLarge, Brushes.Black, 0, 20)

            pos += 25

            If templ.DisplayLastDateReading Then
                g.DrawString("Last date reading:", MOD_DrawDeepEX2D.MyFontMedium, Brushes.Black, 0, pos)
            End If
            ' The header rule is drawn at the template's fixed HeaderHeight, not under the text
            ' just drawn, so header text taller than HeaderHeight will cross it.
            Dim dYheaderTotal As Integer = templ.HeaderHeight

            g.DrawLine(Pens.Black, 0, dYheaderTotal, wTot, dYheaderTotal)

            pos = dYheaderTotal + 2

            Dim dtfrom As Date = Date1
            Dim dtto As Date = Date2

            Dim y0 As Integer = pos

            ' Resolves the instance's point tags to measurement sets in PointTagList order. A tag
            ' matching several sets adds all of them, and a tag with no match adds nothing.
            Dim Lm As New List(Of DeepEx2.Monitoring.TopoMeasurementSet)
            For Each ptTAg As String In t.PointTagList
                For Each m As DeepEx2.Monitoring.TopoMeasurementSet In o.Measurements
                    If m.Tag = ptTAg Then
                        Lm.Add(m)
                    End If
                Next
            Next

            ' With OptAllDates, the Date1..Date2 window is replaced by the span from the earliest
            ' first event to the latest last event over this page's sets. The header table below
            ' is not affected by this window.
            If OptAllDates Then
                GetMinMaxDates(Lm, dtfrom, dtto)
            End If

            ' Point table: one line per set, with its name, the date of its last timeline event
            ' and the rounded total displacement at that time.
            If templ.ShowPTStable Then
                y0 += 10
                For Each m As DeepEx2.Monitoring.TopoMeasurementSet In Lm
                    Dim tline As DeepEx2.TimeEvents.TimeLine = m.GetTimeline
                    If tline IsNot Nothing Then
                        Dim MyTimeEv As DeepEx2.TimeEvents.ConstructionTimeEvent = tline.GetLastEvent
                        MyText = m.Name
                        If MyTimeEv IsNot Nothing Then
                            MyText &= ": " & MyTimeEv.TimeStamp.ToShortDateString
                            Dim ip2 As Integer = tline.TimeEvents.Count - 1
                            ' Uses the readings from the five days ending at the last event and
                            ' takes the final one. A set whose last event has no reading in that
                            ' window shows only its name and date.
                            Dim L As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = m.GetMeasurmentsBetweenTime(MyTimeEv.TimeStamp.AddDays(-5), MyTimeEv.TimeStamp)
                            If L.Count > 0 Then
                                Dim fc As Double = ConversionFactor
                                Dim udisp As String = unitsDisp
                                Dim ic As Integer = L.Count - 1
                                Dim dz As Double = Math.Round(L(ic).Displacement.z * fc, iR)
                                Dim dx As Double = Math.Round(L(ic).Displacement.x * fc, iR)
                                Dim dy As Double = Math.Round(L(ic).Displacement.y * fc, iR)
                                Dim dxy As Double = Math.Round(Math.Sqrt(Math.Pow(L(ic).Displacement.x, 2) + Math.Pow(L(ic).Displacement.y, 2)) * fc, iR)
                                ' Total displacement is sqrt(dx² + dy² + dz²) × ConversionFactor,
                                ' rounded to iR decimals. For example, a displacement of (0.003,
                                ' 0.004, 0) with factor 1000 and iR = 1 gives 5. The dx, dy, dxy
                                ' and dz values are computed as well, but only dTot is written
                                ' into the line.
                                Dim dTot As Double = Math.Round(Math.Sqrt(Math.Pow(L(ic).Displacement.x, 2) + Math.Pow(L(ic).Displacement.y, 2) + Math.Pow(L(ic).Displacement.z, 2)) * fc, iR)
                                MyText = MyText & ", " & Mod_Math.GREEK_DELTA & ".t= " & Math.Round(dTot, iR) & udisp
                            End If
                        End If
                    End If
                    g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontLarge, Brushes.Black, 0, y0)
                    ' Each line advances y0 by 1.15 times its measured height, leaving a small gap
                    ' between rows.
                    y0 = g.MeasureString(MyText, MOD_DrawDeepEX2D.MyFontLarge).Height * 1.15 + y0
                Next
            End If
            ''ADD LAYOUT PLOT

            Dim sfOpts As New MOD_TiltMeter.SensorFilterOptions
            ' Map centre and extent. The centre is the mean world XY of the sets' initial
            ' positions. dL starts at 50 and grows to the largest distance of any point from that
            ' centre, so a single point still yields a 50-unit map radius.
            Dim dL As Double = 50
            Dim LL As New ModMain.Dpoint 'lat long of center
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In Lm
                Dim cm2 As ValriLix.sVector3 = o.GeoRef.TransformLocalCoordsToWorld(m.InitialPosition)
                LL.X += cm2.x
                LL.Y += cm2.y
                ' Only this page's point tags are listed in the filter, and the options below hide
                ' contours, inclinometers and sensors, so the map shows just these topo points.
                sfOpts.Opts.ListTopoTags.Add(m.Tag)
            Next

            If Lm.Count > 0 Then
                ' Averaging is guarded by the count check, so an empty page leaves the centre at
                ' the unchanged new Dpoint and dL at 50.
                LL.X *= 1 / Lm.Count
                LL.Y *= 1 / Lm.Count
                sfOpts.Opts.ShowContourLegends = False
                sfOpts.Opts.ShowContours = False
                sfOpts.Opts.ShowInclinometers = False
                sfOpts.Opts.ShowLimitedTopoPoints = True
                sfOpts.Opts.DoNotShowWhenTooSmall = False
                sfOpts.Opts.ShowSensors = False
                For Each m As DeepEx2.Monitoring.TopoMeasurementSet In Lm
                    Dim cm2 As ValriLix.sVector3 = o.GeoRef.TransformLocalCoordsToWorld(m.InitialPosition)
                    dL = Math.Max(dL, Math.Sqrt(Math.Pow(cm2.x - LL.X, 2) + Math.Pow(cm2.y - LL.Y, 2)))
                Next
            End If
            Dim darea As Double = 19

            ' The initial value of 19 is replaced by the zoom level derived from dL and the map's
            ' pixel width.
            darea = ReturnGMPzoomScaleFromDistance(dL, MOD_3D_Project.Project3D.GeneralInfo, templ.ImageWidth)

            ' The map form is square (ImageWidth by ImageWidth). Its background image is drawn
            ' only if the form reports it was drawn, and the form is disposed right after the
            ' image has been painted onto g.
            Dim myFMap As New FRM_GMAPtool(templ.ImageWidth, templ.ImageWidth,
                                                                            darea, LL, False, sfOpts, dL)

            If myFMap.IsDrawn Then
                If Not myFMap.imgBack Is Nothing Then
                    g.DrawImage(myFMap.imgBack, 0, y0)
                    y0 += 5 + myFMap.imgBack.Height
                End If
            End If


            myFMap.Dispose()

            ''ADD IMAGE REPORT
            If templ.ImagePathList IsNot Nothing Then
                ' Template images come first, then the instance's own images (below). Paths are
                ' ImageBaseDirectory concatenated with each entry, so the base must carry its own
                ' trailing separator, and missing files are skipped silently.
                For Each imgP As String In templ.ImagePathList
                    MyText = ImageBaseDirectory & imgP
                    If My.Computer.FileSystem.FileExists(MyText) Then
                        Dim pic3 As System.Drawing.Image
                        pic3 = System.Drawing.Image.FromFile(MyText)
                        If pic3.Width > templ.ImageWidth Then
                            Dim nwWS As New Size
                            nwWS.Width = templ.ImageWidth
                            ' Wider images are scaled to ImageWidth, keeping their aspect ratio.
                            ' For example, a 1600×1200 image with ImageWidth 800 becomes 800×600.
                            ' Narrower images are drawn at their own size.
                            nwWS.Height = pic3.Height * templ.ImageWidth / pic3.Width
                            Dim pic4 As System.Drawing.Image = New Bitmap(pic3, nwWS)
                            ' The original image is disposed once the resized copy exists, and the
                            ' drawn one is disposed after drawing, so no file handle stays open.
                            pic3.Dispose()
                            pic3 = pic4
                        End If
                        g.DrawImage(pic3, 0, y0)
                        y0 += 5 + pic3.Height
                        pic3.Dispose()
                    End If
                Next
            End If

            ' Same placement and resizing rules as the template images, applied to images attached
            ' to this instance only.
            If t.ImagePathList IsNot Nothing Then
                For Each imgP As String In t.ImagePathList
                    MyText = ImageBaseDirectory & imgP
                    If My.Computer.FileSystem.FileExists(MyText) Then
                        Dim pic3 As System.Drawing.Image
                        pic3 = System.Drawing.Image.FromFile(MyText)
                        If pic3.Width > templ.ImageWidth Then
                            Dim nwWS As New Size
                            nwWS.Width = templ.ImageWidth
                            nwWS.Height = pic3.Height * templ.ImageWidth / pic3.Width
                            Dim pic4 As System.Drawing.Image = New Bitmap(pic3, nwWS)
                            pic3.Dispose()
                            pic3 = pic4
                        End If
                        g.DrawImage(pic3, 0, y0)
                        y0 += 5 + pic3.Height
                        pic3.Dispose()
                    End If
                Next
            End If

            ' The graph column height is ReportHeight minus 65, shared equally between the
            ' template's graphs. For example, ReportHeight 1265 with 3 graphs gives 1200 / 3 = 400
            ' pixels each.
            Dim hG As Integer = templ.ReportHeight - 65
            Dim wG As Integer = templ.GraphWidth

            If templ.GraphList.Count > 0 Then
                hG = hG / templ.GraphList.Count
                For i As Integer = 0 To templ.GraphList.Count - 1
                    ' Off-screen picker control, sized at least 280 (control) and 300 (graph)
                    ' pixels high even when hG is smaller. A short slot therefore still receives a
                    ' taller image, which overlaps the next slot by the difference.
                    Dim bitm As New Bitmap(wG, hG)

                    Dim imgG As New correlationControl.CorrelationValuePicker
                    Dim xs As Integer = wG / 2

                    imgG.GraphTitle = MOD_TopoPointReportTemplate.TopoGraphType.ReturnDescription(templ.GraphList(i), unitsDisp)
                    imgG.Height = Math.Max(hG, 280)
                    imgG.Width = wG
                    imgG.GraphControl.Height = Math.Max(hG, 300)
                    imgG.GraphControl.Width = wG

                    ' Configures a date X axis with no magnitude scaling and large fonts, no
                    ' legend and no X title, so the exported image stays readable at report size.
                    imgG.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
                    imgG.GraphControl.GraphPane.GraphObjList.Clear()

                    imgG.GraphControl.GraphPane.XAxis.Title.IsOmitMag = True
                    imgG.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
                    imgG.GraphControl.GraphPane.XAxis.Scale.Mag = 1

                    imgG.GraphControl.GraphPane.YAxis.Title.Text = "Displacement"
                    imgG.GraphControl.GraphPane.YAxis.Title.FontSpec.Size = 25
                    imgG.GraphControl.Font = New System.Drawing.Font(MOD_DrawDeepEX2D.MyFontLarge.FontFamily, 25, MOD_DrawDeepEX2D.MyFontLarge.Style)

                    imgG.GraphControl.GraphPane.Legend.IsVisible = False
                    imgG.GraphControl.GraphPane.XAxis.Title.IsVisible = False

                    imgG.GraphControl.GraphPane.YAxis.Scale.FontSpec.Size = 20
                    imgG.GraphControl.GraphPane.XAxis.Scale.FontSpec.Size = 20


                    imgG.GraphControl.GraphPane.Title.FontSpec.Size = 25
                    imgG.GraphControl.GraphPane.Border.IsVisible = False
                    imgG.Refresh()

                    ' One curve per set over dtfrom..dtto. Sets with no readings in the window
                    ' contribute no curve.
                    For Each pM As DeepEx2.Monitoring.TopoMeasurementSet In Lm
                        Dim [iN] As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = pM.GetMeasurmentsBetweenTime(dtfrom, dtto)
                        If [iN].Count > 0 Then
                            Dim ic As Integer = [iN].Count - 1
                            Dim xL1(ic) As Double
                            Dim yL1(ic) As Double

                            ' Graph type codes: 0 plots z, 1 x, 2 y, 3 horizontal magnitude
                            ' sqrt(x²+y²), and 4 total magnitude sqrt(x²+y²+z²). Each is
                            ' multiplied by ConversionFactor and plotted against the OLE
                            ' Automation date.
                            Select Case templ.GraphList(i)
                                Case 0
                                    For ip As Integer = 0 To ic
                                        xL1(ip) = [iN](ip).Time.ToOADate
                                        yL1(ip) = [iN](ip).Displacement.z * ConversionFactor
                                    Next
                                Case 1
                                    For ip As Integer = 0 To ic
                                        xL1(ip) = [iN](ip).Time.ToOADate
                                        yL1(ip) = [iN](ip).Displacement.x * ConversionFactor
                                    Next
                                Case 2
                                    For ip As Integer = 0 To ic
                                        xL1(ip) = [iN](ip).Time.ToOADate
                                        yL1(ip) = [iN](ip).Displacement.y * ConversionFactor
                                    Next
                                Case 3
                                    For ip As Integer = 0 To ic
                                        xL1(ip) = [iN](ip).Time.ToOADate
                                        yL1(ip) = Math.Sqrt(Math.Pow([iN](ip).Displacement.x, 2) + Math.Pow([iN](ip).Displacement.y, 2)) * ConversionFactor
                                    Next
                                Case 4
                                    For ip As Integer = 0 To ic
                                        xL1(ip) = [iN](ip).Time.ToOADate
                                        yL1(ip) = Math.Sqrt(Math.Pow([iN](ip).Displacement.x, 2) + Math.Pow([iN](ip).Displacement.y, 2) + Math.Pow([iN](ip).Displacement.z, 2)) * ConversionFactor
                                    Next
                            End Select

                            ' The curve label is the name of the set's first point, not the set
                            ' name, and the colour and symbol come from the styling methods above.
                            Dim gcrv As New correlationControl.GraphCurve(pM.Points(0).Name, Color.FromArgb(pM.MyColor), xL1, yL1)
                            gcrv.Symbol = pM.MySymbol
                            imgG.addCurve(gcrv)
                        End If
                    Next

                    ' Alert lines are drawn only when the instance asks for them. Alert sets
                    ' referenced by any point on the page are collected once each, and tags not
                    ' found in ALRT are ignored.
                    If t.ShowAlerts Then
                        ''check for new alerts
                        Dim AlertTags As New List(Of String)
                        For Each pMn As DeepEx2.Monitoring.TopoMeasurementSet In Lm
                            If pMn.AlertTags IsNot Nothing Then
                                For Each alertTag As String In pMn.AlertTags
                                    Dim MySet As MOD_BuildingClassification.BuildingDamageActionLevelLimitSet = MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.GetFromTag(ALRT, alertTag)
                                    If MySet IsNot Nothing Then
                                        If Not AlertTags.Contains(alertTag) Then
                                            AlertTags.Add(alertTag)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                        ' Every alert line is a flat two-point series spanning the plotted window
                        ' dtfrom..dtto.
                        Dim xAl(1) As Double
                        Dim yAl(1) As Double
                        xAl(0) = dtfrom.ToOADate
                        xAl(1) = dtto.ToOADate
                        For Each alertTag As String In AlertTags
                            Dim MySet As MOD_BuildingClassification.BuildingDamageActionLevelLimitSet = MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.GetFromTag(ALRT, alertTag)
                            Dim iCat As Integer = -1
                            ' nLim = 0 means the set has a single limit category. That case uses
                            ' ValMax in place of ValMin for the line level.
                            Dim nLim As Integer = MySet.LIMITS.Count - 1
                            For Each Acat As MOD_BuildingClassification.BuildingDamageActionLevelLimit In MySet.LIMITS
                                iCat += 1
                                Select Case templ.GraphList(i)
                                    Case 0
                                        ' Settlement lines are plotted negated. For example, a
                                        ' ValMin of 10 is drawn at -10 on the z graph.
                                        If Acat.SettlementLimits.IsActive Then
                                            yAl(0) = -Acat.SettlementLimits.ValMin
                                            If nLim = 0 Then yAl(0) = -Acat.SettlementLimits.ValMax
                                            yAl(1) = yAl(0)
                                            Dim gcr_temp As New correlationControl.GraphCurve(Acat.CAT, Acat.MyColor, xAl, yAl)
                                            gcr_temp.Symbol = ZedGraph.SymbolType.Square
                                            imgG.addCurve(gcr_temp)
                                        End If
                                    Case 1, 2, 3 ''x, y, xy
                                        ' For x, y and xy graphs, each active horizontal limit is
                                        ' drawn twice, at +value and -value, so displacement in
                                        ' both directions can be compared.
                                        If Acat.HorizontalLimits.IsActive Then
                                            yAl(0) = Acat.HorizontalLimits.ValMin
                                            If nLim = 0 Then yAl(0) = Acat.HorizontalLimits.ValMax
                                            yAl(1) = yAl(0)

                                            Dim gcr_temp As New correlationControl.GraphCurve(Acat.CAT, Acat.MyColor, xAl, yAl)
                                            gcr_temp.Symbol = ZedGraph.SymbolType.Square
                                            imgG.addCurve(gcr_temp)
                                            yAl(0) *= -1.0
                                            yAl(1) = yAl(0)
                                            Dim gcr_temp2 As New correlationControl.GraphCurve(Acat.CAT, Acat.MyColor, xAl, yAl)
                                            gcr_temp2.Symbol = ZedGraph.SymbolType.Square
                                            imgG.addCurve(gcr_temp2)

                                        End If
                                    Case 4
                                        ' Total displacement is never negative, so only the
                                        ' positive limit line is drawn.
                                        If Acat.TotalDisplacementLimits.IsActive Then
                                            yAl(0) = Acat.TotalDisplacementLimits.ValMin
                                            If nLim = 0 Then yAl(0) = Acat.TotalDisplacementLimits.ValMax
                                            yAl(1) = yAl(0)

                                            Dim gcr_temp As New correlationControl.GraphCurve(Acat.CAT, Acat.MyColor, xAl, yAl)
                                            gcr_temp.Symbol = ZedGraph.SymbolType.Square
                                            imgG.addCurve(gcr_temp)
                                        End If
                                End Select
                            Next
                        Next
                    End If

                    imgG.Refresh()

                    Dim imgGR As Image = imgG.GraphControl.GetImage()
                    ' The graph image is placed in the right column at the current pos, and pos
                    ' then advances by the slot height hG, not by the image height.
                    g.DrawImage(imgGR, templ.ImageWidth, pos)
                    pos += hG
                    imgGR.Dispose()
                    imgG.Dispose()
                    bitm.Dispose()


                Next i
            End If

        End Sub
        ''' <summary>
        ''' Fills an on-screen picker with total displacement (graph type 4) curves for the given
        ''' sets. Existing curves are cleared first, and OptAllDates widens the window exactly as in
        ''' the report.
        ''' </summary>
        Public Overloads Shared Sub GenerateTotalDisplacementGraph(ByRef grA As correlationControl.CorrelationValuePicker,
                                                                   ByRef L As List(Of DeepEx2.Monitoring.TopoMeasurementSet),
                                                                   ByRef Date1 As Date, ByRef Date2 As Date,
                                                                   ByRef OptAllDates As Boolean,
                                                                   ByRef unitsDisp As String, ByRef ConversionFactor As Double)

            Dim dtfrom As Date = Date1
            Dim dtto As Date = Date2

            If OptAllDates Then
                GetMinMaxDates(L, dtfrom, dtto)
            End If

            grA.GraphTitle = MOD_TopoPointReportTemplate.TopoGraphType.ReturnDescription(4, unitsDisp)
            grA.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            grA.clearCurves()
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In L
                Dim [iN] As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = m.GetMeasurmentsBetweenTime(dtfrom, dtto)
                If [iN].Count > 0 Then
                    Dim ic As Integer = [iN].Count - 1
                    Dim xL1(ic) As Double
                    Dim yL1(ic) As Double
                    For i As Integer = 0 To ic
                        xL1(i) = [iN](i).Time.ToOADate
                        yL1(i) = Math.Sqrt(Math.Pow([iN](i).Displacement.x, 2) + Math.Pow([iN](i).Displacement.y, 2) + Math.Pow([iN](i).Displacement.z, 2)) * ConversionFactor
                    Next
                    ' A set whose colour is still 0 is given black permanently. The measurement
                    ' set itself is changed, not just this curve.
                    If m.MyColor = 0 Then m.MyColor = Color.Black.ToArgb
                    Dim gcL1 As New correlationControl.GraphCurve(m.Points(0).Name, Color.FromArgb(m.MyColor), xL1, yL1)
                    gcL1.Symbol = m.MySymbol
                    grA.addCurve(gcL1)
                End If
            Next
            grA.Refresh()

        End Sub
        ''' <summary>
        ''' Same as the total-displacement graph, except that it plots z (graph type 0).
        ''' </summary>
        Public Overloads Shared Sub GenerateSettlementGraph(ByRef grA As correlationControl.CorrelationValuePicker,
                                                            ByRef L As List(Of DeepEx2.Monitoring.TopoMeasurementSet),
                                                            ByRef Date1 As Date, ByRef Date2 As Date,
                                                            ByRef OptAllDates As Boolean,
                                                            ByRef unitsDisp As String, ByRef ConversionFactor As Double)

            Dim dtfrom As Date = Date1
            Dim dtto As Date = Date2

            If OptAllDates Then
                GetMinMaxDates(L, dtfrom, dtto)
            End If

            grA.GraphTitle = MOD_TopoPointReportTemplate.TopoGraphType.ReturnDescription(0, unitsDisp)
            grA.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            grA.clearCurves()
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In L
                Dim [iN] As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = m.GetMeasurmentsBetweenTime(dtfrom, dtto)
                If [iN].Count > 0 Then
                    Dim ic As Integer = [iN].Count - 1
                    Dim xL1(ic) As Double
                    Dim yL1(ic) As Double
                    For i As Integer = 0 To ic
                        xL1(i) = [iN](i).Time.ToOADate
                        yL1(i) = [iN](i).Displacement.z * ConversionFactor
                    Next
                    If m.MyColor = 0 Then m.MyColor = Color.Black.ToArgb
                    Dim gcL1 As New correlationControl.GraphCurve(m.Points(0).Name, Color.FromArgb(m.MyColor), xL1, yL1)
                    gcL1.Symbol = m.MySymbol
                    grA.addCurve(gcL1)
                End If
            Next
            grA.Refresh()

        End Sub
        ''' <summary>
        ''' Same pattern, plotting x (graph type 1).
        ''' </summary>
        Public Overloads Shared Sub GenerateDXGraph(ByRef grA As correlationControl.CorrelationValuePicker,
                                                    ByRef L As List(Of DeepEx2.Monitoring.TopoMeasurementSet),
                                                    ByRef Date1 As Date, ByRef Date2 As Date,
                                                    ByRef OptAllDates As Boolean,
                                                    ByRef unitsDisp As String, ByRef ConversionFactor As Double)

            Dim dtfrom As Date = Date1
            Dim dtto As Date = Date2

            If OptAllDates Then
                GetMinMaxDates(L, dtfrom, dtto)
            End If

            grA.GraphTitle = MOD_TopoPointReportTemplate.TopoGraphType.ReturnDescription(1, unitsDisp)
            grA.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            grA.clearCurves()
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In L
                Dim [iN] As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = m.GetMeasurmentsBetweenTime(dtfrom, dtto)
                If [iN].Count > 0 Then
                    Dim ic As Integer = [iN].Count - 1
                    Dim xL1(ic) As Double
                    Dim yL1(ic) As Double
                    For i As Integer = 0 To ic
                        xL1(i) = [iN](i).Time.ToOADate
                        yL1(i) = [iN](i).Displacement.x * ConversionFactor
                    Next
                    If m.MyColor = 0 Then m.MyColor = Color.Black.ToArgb
                    Dim gcL1 As New correlationControl.GraphCurve(m.Points(0).Name, Color.FromArgb(m.MyColor), xL1, yL1)
                    gcL1.Symbol = m.MySymbol
                    grA.addCurve(gcL1)
                End If
            Next
            grA.Refresh()

        End Sub
        ''' <summary>
        ''' Same pattern, plotting y (graph type 2).
        ''' </summary>
        Public Overloads Shared Sub GenerateDYGraph(ByRef grA As correlationControl.CorrelationValuePicker,
                                                    ByRef L As List(Of DeepEx2.Monitoring.TopoMeasurementSet),
                                                    ByRef Date1 As Date, ByRef Date2 As Date,
                                                    ByRef OptAllDates As Boolean,
                                                    ByRef unitsDisp As String, ByRef ConversionFactor As Double)

            Dim dtfrom As Date = Date1
            Dim dtto As Date = Date2

            If OptAllDates Then
                GetMinMaxDates(L, dtfrom, dtto)
            End If

            grA.GraphTitle = MOD_TopoPointReportTemplate.TopoGraphType.ReturnDescription(2, unitsDisp)
            grA.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            grA.clearCurves()
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In L
                Dim [iN] As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = m.GetMeasurmentsBetweenTime(dtfrom, dtto)
                If [iN].Count > 0 Then
                    Dim ic As Integer = [iN].Count - 1
                    Dim xL1(ic) As Double
                    Dim yL1(ic) As Double
                    For i As Integer = 0 To ic
                        xL1(i) = [iN](i).Time.ToOADate
                        yL1(i) = [iN](i).Displacement.y * ConversionFactor
                    Next
                    If m.MyColor = 0 Then m.MyColor = Color.Black.ToArgb
                    Dim gcL1 As New correlationControl.GraphCurve(m.Points(0).Name, Color.FromArgb(m.MyColor), xL1, yL1)
                    gcL1.Symbol = m.MySymbol
                    grA.addCurve(gcL1)
                End If
            Next
            grA.Refresh()

        End Sub
        ''' <summary>
        ''' Widens MyDate1 and MyDate2 to cover all sets. The start is the minimum over each
        ''' timeline's element 0, and the end is the maximum over each timeline's last event. If no
        ''' set has events, both dates keep their incoming values.
        ''' </summary>
        Public Overloads Shared Sub GetMinMaxDates(ByRef L As List(Of DeepEx2.Monitoring.TopoMeasurementSet),
                                                   ByRef MyDate1 As Date,
                                                   ByRef MyDate2 As Date)
            Dim DatesSet As Boolean
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In L
                Dim m1 As DeepEx2.TimeEvents.TimeLine = m.GetTimeline
                If m1.TimeEvents.Count > 0 Then
                    ' The first set with events sets both dates outright, so the incoming window
                    ' is discarded rather than merged.
                    If Not DatesSet Then
                        MyDate1 = m1.TimeEvents(0).TimeStamp
                        MyDate2 = DeepEx2.TimeEvents.TimeLine.GetLastEvent(m1.TimeEvents).TimeStamp
                        DatesSet = True
                    Else
                        ' Min and max are compared through OLE Automation dates and converted back
                        ' with Date.FromOADate.
                        Dim nTime As Double = MyDate1.ToOADate
                        Dim nTime2 As Double = m1.TimeEvents(0).TimeStamp.ToOADate
                        MyDate1 = Date.FromOADate(Math.Min(nTime, nTime2))

                        nTime = MyDate2.ToOADate
                        nTime2 = DeepEx2.TimeEvents.TimeLine.GetLastEvent(m1.TimeEvents).TimeStamp.ToOADate
                        MyDate2 = Date.FromOADate(Math.Max(nTime, nTime2))

                    End If
                End If
            Next
        End Sub


        ''' <summary>
        ''' Refreshes the curves of every graph container held by a connector data set. FCT is
        ''' ConvLD, or 1000 when the unit system is above 1. The projection angle comes from the
        ''' design section, or from the connector data set's own direction when DirectionType is 1.
        ''' </summary>
        Public Overloads Shared Sub GenerateGraphContainerCurvesForTopoContainerDS(ByRef myDate As Date, ByRef TPC As MOD_TopoPointConnector.TopoPointConnectorDS,
                                                                                   ByRef MyResultTypes As List(Of Integer), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyS As MOD_InclinoViewer.Saite)
            Dim FCT As Double = MOD_3D_Project.Project3D.GeneralInfo.ConvLD
            Dim dirAngleI As Double

            If DS IsNot Nothing Then
                dirAngleI = RAD(DS.AngleFromY)
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                    FCT = 1000.0
                End If
            Else
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                    FCT = 1000.0
                End If
            End If

            If TPC.DirectionType = 1 Then ' arbitrary direction
                ' The direction is converted to an angle as RAD(90 - Direction). For example, a
                ' Direction of 90 gives 0 radians.
                dirAngleI = RAD(90 - TPC.Direction)
            End If

            For Each grC As MOD_GraphContainer.GraphContainer In TPC.MyGraphs
                If grC.ItemTagsOrIndexes IsNot Nothing Then
                    If grC.ItemTagsOrIndexes.Count > 0 Then
                        ' Only the first tag of each container is resolved. A container whose
                        ' connector, group or set cannot be found is skipped, and the other
                        ' containers are still processed.
                        Dim TPC1 As MOD_AlertHistory.TopoPointConnector = TPC.TopoContain.GetTopoConnectorFromMatch(grC.ItemTagsOrIndexes(0))
                        If TPC1 IsNot Nothing Then
                            Dim TMS As DeepEx2.Monitoring.TopoMonitoring = MyS.ReturnTopoMonitoringGroupFromTag(TPC1.Tag_Monitoring)
                            If TMS Is Nothing Then Continue For
                            Dim TMSet As DeepEx2.Monitoring.TopoMeasurementSet = MyS.ReturnTopoMeasurementFromTag(TPC1.Tag_MeasurementSet, TMS.Measurements)
                            GenerateGraphContainerCurvesForTopoMeasurement(grC, TMSet, myDate, MyResultTypes, FCT, dirAngleI, MyS)
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>  
        ''' </summary>
        ''' <param name="MyDate"></param>
        ''' <param name="iItem"></param>
        ''' <param name="IsChecked"></param>
        ''' <param name="TC"></param>
        ''' <remarks></remarks>
        Public Overloads Shared Sub RegenerateGraphFromMatchTopoConnector(ByRef TC As MOD_TopoPointConnector.TopoPointConnectorDS,
                                                                          ByRef iItem As Integer,
                                                                          ByRef IsChecked As Boolean, ByRef MyDate As Date,
                                                                          ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyS As MOD_InclinoViewer.Saite)
            ' Handles a tick change on connector item iItem. When ticked, the matching graph
            ' container is created (or reused), its curves are regenerated and it is shown. When
            ' unticked, it is hidden if StoreGraphs is set, otherwise removed from MyGraphs.
            Dim a As MOD_AlertHistory.TopoPointConnector = TC.TopoContain.Items(iItem)
            Dim gct As MOD_GraphContainer.GraphContainer = MOD_GraphContainer.GraphContainer.GetItemFromList(a, TC.MyGraphs)
            If IsChecked Then
                If gct Is Nothing Then
                    gct = New MOD_GraphContainer.GraphContainer
                    ' A new container stores a clone of the connector, which later lookups use for
                    ' matching. It is placed at the connector's x and z, and z goes into the
                    ' container's y.
                    gct.ItemTagsOrIndexes.Add(a.clone)
                    gct.x = a.x
                    gct.y = a.z
                    GenerateGraphContainerCurvesForTopoConnector(gct, a, TC, MyS, DS, MyDate, MOD_TopoPointConnector.TopoPointConnectorDS.ShowResult)
                    TC.MyGraphs.Add(gct)
                    gct.IsVisible = True
                Else
                    GenerateGraphContainerCurvesForTopoConnector(gct, a, TC, MyS, DS, MyDate, MOD_TopoPointConnector.TopoPointConnectorDS.ShowResult)
                    gct.IsVisible = True
                End If
            Else
                If TC.StoreGraphs Then
                    If gct IsNot Nothing Then gct.IsVisible = False
                Else
                    If gct IsNot Nothing Then TC.MyGraphs.Remove(gct)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Same as the overload above, but a newly created container is placed at the given cursor
        ''' coordinates instead of at the connector's position.
        ''' </summary>
        Public Overloads Shared Sub RegenerateGraphFromMatchTopoConnector(ByRef TC As MOD_TopoPointConnector.TopoPointConnectorDS, ByRef iItem As Integer,
                                                                          ByRef IsChecked As Boolean, ByRef MyDate As Date, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                                          ByRef MyS As MOD_InclinoViewer.Saite, ByRef Xcur As Double, ByRef yCur As Double)
            Dim a As MOD_AlertHistory.TopoPointConnector = TC.TopoContain.Items(iItem)
            Dim gct As MOD_GraphContainer.GraphContainer = MOD_GraphContainer.GraphContainer.GetItemFromList(a, TC.MyGraphs)
            If IsChecked Then
                If gct Is Nothing Then
                    gct = New MOD_GraphContainer.GraphContainer
                    gct.ItemTagsOrIndexes.Add(a.clone)
                    gct.x = Xcur
                    gct.y = yCur
                    GenerateGraphContainerCurvesForTopoConnector(gct, a, TC, MyS, DS, MyDate, MOD_TopoPointConnector.TopoPointConnectorDS.ShowResult)
                    TC.MyGraphs.Add(gct)
                    gct.IsVisible = True
                Else
                    GenerateGraphContainerCurvesForTopoConnector(gct, a, TC, MyS, DS, MyDate, MOD_TopoPointConnector.TopoPointConnectorDS.ShowResult)
                    gct.IsVisible = True
                End If
            Else
                If TC.StoreGraphs Then
                    If gct IsNot Nothing Then gct.IsVisible = False
                Else
                    If gct IsNot Nothing Then TC.MyGraphs.Remove(gct)
                End If
            End If
        End Sub
        ''' <summary>  
        ''' </summary>
        ''' <param name="gc"></param>
        ''' <param name="TC"></param>
        ''' <remarks></remarks>
        Public Overloads Shared Sub GenerateGraphContainerCurvesForTopoConnector(ByRef gc As MOD_GraphContainer.GraphContainer, ByRef TC As MOD_AlertHistory.TopoPointConnector,
                                                                                 ByRef TPC As MOD_TopoPointConnector.TopoPointConnectorDS,
                                                                                 ByRef MyS As MOD_InclinoViewer.Saite, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                                                 ByRef myDate As Date,
                                                                                 ByRef MyResultTypes As List(Of Integer))
            ' Builds curves for one connector. FCT defaults to 12.0, or 1000 when the unit system
            ' is above 1. The unit system is taken from the design section when there is one,
            ' otherwise from the project's general info.
            Dim dispX As Boolean = False
            Dim FCT As Double = 12.0
            Dim dirAngleI As Double
            If DS IsNot Nothing Then
                dispX = DS.ProjectInfo.UnitSystem > 1
                If dispX Then
                    FCT = 1000.0
                End If
                dirAngleI = RAD(DS.AngleFromY)
            Else
                dispX = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1
                If dispX Then
                    FCT = 1000.0
                End If
            End If

            ' An arbitrary connector direction overrides the design-section angle. Without a
            ' design section and without that direction, dirAngleI stays 0.
            If TPC.DirectionType = 1 Then ' arbitrary direction
                dirAngleI = RAD(90 - TPC.Direction)
            End If


            If TC IsNot Nothing Then
                Dim TMS As DeepEx2.Monitoring.TopoMonitoring = MyS.ReturnTopoMonitoringGroupFromTag(TC.Tag_Monitoring)
                If TMS Is Nothing Then Exit Sub
                Dim TMSet As DeepEx2.Monitoring.TopoMeasurementSet = MyS.ReturnTopoMeasurementFromTag(TC.Tag_MeasurementSet, TMS.Measurements)
                GenerateGraphContainerCurvesForTopoMeasurement(gc, TMSet, myDate, MyResultTypes, FCT, dirAngleI, MyS)
            End If
        End Sub
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <param name="gc"></param>
        ''' <param name="T"></param>
        ''' <param name="myDate"></param>
        ''' <param name="MyResultTypes"></param>
        ''' <remarks></remarks>
        Public Overloads Shared Sub GenerateGraphContainerCurvesForTopoMeasurement(ByRef gc As MOD_GraphContainer.GraphContainer,
                                                                                   ByRef T As DeepEx2.Monitoring.TopoMeasurementSet,
                                                                                   ByRef myDate As Date,
                                                                                   ByRef MyResultTypes As List(Of Integer),
                                                                                   ByRef ConversionFactor As Double,
                                                                                   ByRef AngleDegProjection As Double, ByRef MyS As MOD_InclinoViewer.Saite)

            ' Curves are cleared before the early exits, so a set with no points leaves an empty
            ' container rather than stale curves.
            gc.Curves.Clear()
            If T.Points Is Nothing Then
                Exit Sub
            ElseIf T.Points.Count = 0 Then
                Exit Sub
            End If
            Dim dt1 As Date = T.Points(0).TimeStamp
            Dim dt2 As Date = T.Points(T.Points.Count - 1).TimeStamp
            ' The window runs from the container's chosen start date to the later of myDate and
            ' the set's last point. For example, a last point in March with myDate in May extends
            ' the axis to May.
            dt2 = Date.FromOADate(Math.Max(myDate.ToOADate, dt2.ToOADate))
            dt1 = gc.GetStartDate(myDate, dt1)
            Dim L As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = T.GetMeasurmentsBetweenTime(dt1, dt2)
            If L.Count = 0 Then Exit Sub
            Dim nC As Integer = L.Count - 1
            Dim xL1(nC) As Double
            Dim yL1(nC) As Double
            gc.Title = T.Name
            For n1 As Integer = 0 To nC
                xL1(n1) = L(n1).Time.ToOADate
            Next

            ' Result type codes here differ from the report's graph codes: 5 is x, 1 is horizontal
            ' projected on the section direction, 3 is xy, 2 is xyz, 6 is y and 4 is z. Only z is
            ' drawn in red.
            For Each dispType As Integer In MyResultTypes
                Dim clr As Color = Color.Black
                Dim symb As Integer
                Dim stitle As String
                Select Case dispType
                    Case 5 ' x
                        For n1 As Integer = 0 To nC
                            yL1(n1) = L(n1).Displacement.x * ConversionFactor
                        Next
                        symb = 3
                        stitle = GREEK_DELTA & ".x"
                    Case 1 ' xh
                        ' AngleDegProjection is used in radians, and callers in this file pass
                        ' values already passed through RAD. Each displacement is projected onto
                        ' the line through the origin with that direction, then rotated by the
                        ' angle, and the rotated x becomes the value.
                        Dim ln As New CalnotoCad.slineType(0, 0, Math.Cos(AngleDegProjection), Math.Sin(AngleDegProjection))
                        For n1 As Integer = 0 To nC
                            Dim p1 As New CalnotoCad.sVertexType(L(n1).Displacement.x, L(n1).Displacement.y, L(n1).Displacement.z)
                            Dim p2 As New CalnotoCad.sVertexType
                            p2 = p1.projectOnLine(ln)
                            p2.rotateRad(AngleDegProjection)
                            yL1(n1) = p2.x * ConversionFactor
                        Next
                        symb = 7
                        stitle = GREEK_DELTA & ".xh"
                    Case 3 ' xy
                        For n1 As Integer = 0 To nC
                            yL1(n1) = Math.Sqrt(Math.Pow(L(n1).Displacement.y, 2) + Math.Pow(L(n1).Displacement.x, 2)) * ConversionFactor
                        Next
                        symb = 0
                        stitle = GREEK_DELTA & ".xy"
                    Case 2 ' xyz
                        For n1 As Integer = 0 To nC
                            yL1(n1) = Math.Sqrt(Math.Pow(L(n1).Displacement.y, 2) + Math.Pow(L(n1).Displacement.x, 2) + Math.Pow(L(n1).Displacement.z, 2)) * ConversionFactor
                        Next
                        symb = 1
                        stitle = GREEK_DELTA & ".xyz"
                    Case 6 ' y
                        For n1 As Integer = 0 To nC
                            yL1(n1) = (L(n1).Displacement.y) * ConversionFactor
                        Next
                        symb = 8
                        stitle = GREEK_DELTA & ".y"
                    Case 4 ' z
                        For n1 As Integer = 0 To nC
                            yL1(n1) = L(n1).Displacement.z * ConversionFactor
                        Next
                        symb = 9
                        clr = Color.Red
                        stitle = GREEK_DELTA & ".z"
                End Select

                Dim gc1 As New correlationControl.GraphCurve(stitle, clr, xL1, yL1)
                gc1.Symbol = symb
                gc.Curves.Add(gc1)
            Next
            ' Alert lines are appended after the data curves, spanning the same dt1..dt2 window,
            ' using the Saite's alert limit sets.
            GenerateGraphContainerCurvesForTopoAlertsOnMeasurementSet(gc, T, MyS.TopoAlertLimitSets, dt1, dt2, MyResultTypes)


        End Sub
        ''' <summary>
        ''' Renders a graph container to a new bitmap sized by its DimensionType. Type 1 uses fixed
        ''' pixels. Type 2 uses a percentage of the design section's project extents times the graph
        ''' scale. Type 0 uses model lengths times the scale, for example WidthL 10 with ScaleX 20
        ''' gives 200 pixels.
        ''' </summary>
        Public Overloads Shared Function GenerateGraphImageFromGraphContainerTopo(ByRef gc As MOD_GraphContainer.GraphContainer,
                                                                                  ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyG As MODgraphs.GraphSetting) As Bitmap
            Dim CC As New correlationControl.CorrelationValuePicker

            Dim wH As Integer
            Dim hH As Integer
            ' The Y axis label shows (in) by default and (mm) when the unit system is above 1.
            Dim YSCALE_MM_FtorM As String = " (in)"
            If DS.ProjectInfo.UnitSystem > 1 Then
                YSCALE_MM_FtorM = " (mm)"
            End If
            Select Case gc.DimensionType
                Case 1 ' width and height in pixels
                    wH = gc.WidthPixels
                    hH = gc.HeightPixels
                Case 2 ' width and height in percent
                    wH = (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * MyG.ScaleX * gc.WidthPercent / 100
                    hH = (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * MyG.ScaleY * gc.HeightPercent / 100
                Case 0
                    wH = gc.WidthL * MyG.ScaleX
                    hH = gc.HeightL * MyG.ScaleY
            End Select

            Dim nBK As New Bitmap(wH, hH)
            CC.Width = wH
            CC.Height = hH
            ' The graph control is 100 pixels narrower than the bitmap, with a floor of 50.
            CC.GraphControl.Width = Math.Max(wH - 100, 50)
            CC.GraphControl.Height = hH
            CC.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            CC.GraphControl.GraphPane.GraphObjList.Clear()
            CC.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            CC.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            CC.GraphControl.GraphPane.YAxis.Title.Text = GREEK_DELTA & YSCALE_MM_FtorM
            CC.GraphControl.GraphPane.XAxis.Title.Text = "Date"
            CC.cmbCurves.Visible = False
            CC.cmbCurves.Editable = False
            CC.showPanel(False)
            CC.GraphTitle = gc.Title
            ' The container's stored curves are reused as they are. ZoomOutAll then fits the axes
            ' to them.
            For Each c As correlationControl.GraphCurve In gc.Curves
                CC.addCurve(c)
            Next
            CC.GraphControl.ZoomOutAll(CC.GraphControl.GraphPane)
            CC.AutoSize = True
            CC.Refresh()
            ' Composition order: clear to white, draw the graph image, then a violet border on the
            ' bitmap's full width and height. All temporary objects are disposed, and only the
            ' bitmap is returned to the caller, who owns it.
            Dim g As Graphics = Graphics.FromImage(nBK)
            Dim img As Image = CC.GraphControl.GetImage
            g.Clear(Color.White)
            g.DrawImage(img, 0, 0)
            g.DrawRectangle(Pens.Violet, 0, 0, wH, hH)
            g.Dispose()
            img.Dispose()
            CC.Dispose()

            Return nBK

        End Function

        ''' <summary>
        ''' Plan-view overload. It matches the design-section version, except that the percentage
        ''' sizing uses the graph setting's Xmin..Xmax and Ymin..Ymax and the unit label comes from
        ''' the project information.
        ''' </summary>
        Public Overloads Shared Function GenerateGraphImageFromGraphContainerTopo(ByRef gc As MOD_GraphContainer.GraphContainer,
                                                                                  ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyG As MODgraphs.GraphSetting) As Bitmap

            Dim CC As New correlationControl.CorrelationValuePicker

            Dim wH As Integer
            Dim hH As Integer
            Dim YSCALE_MM_FtorM As String = " (in)"
            If MyI.UnitSystem > 1 Then
                YSCALE_MM_FtorM = " (mm)"
            End If
            Select Case gc.DimensionType
                Case 1 ' width and height in pixels
                    wH = gc.WidthPixels
                    hH = gc.HeightPixels
                Case 2 ' width and height in percent
                    wH = (MyG.Xmax - MyG.Xmin) * MyG.ScaleX * gc.WidthPercent / 100
                    hH = (MyG.Ymax - MyG.Ymin) * MyG.ScaleY * gc.HeightPercent / 100
                Case 0
                    wH = gc.WidthL * MyG.ScaleX
                    hH = gc.HeightL * MyG.ScaleY
            End Select

            Dim nBK As New Bitmap(wH, hH)
            CC.Width = wH
            CC.Height = hH
            CC.GraphControl.Width = Math.Max(wH - 100, 50)
            CC.GraphControl.Height = hH
            CC.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            CC.GraphControl.GraphPane.GraphObjList.Clear()
            CC.GraphControl.GraphPane.XAxis.Scale.MagAuto = False
            CC.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date
            CC.GraphControl.GraphPane.YAxis.Title.Text = GREEK_DELTA & YSCALE_MM_FtorM
            CC.GraphControl.GraphPane.XAxis.Title.Text = "Date"
            CC.cmbCurves.Visible = False
            CC.cmbCurves.Editable = False
            CC.showPanel(False)
            CC.GraphTitle = gc.Title
            For Each c As correlationControl.GraphCurve In gc.Curves
                CC.addCurve(c)
            Next
            CC.GraphControl.ZoomOutAll(CC.GraphControl.GraphPane)
            CC.AutoSize = True
            CC.Refresh()
            Dim g As Graphics = Graphics.FromImage(nBK)
            Dim img As Image = CC.GraphControl.GetImage
            g.Clear(Color.White)
            g.DrawImage(img, 0, 0)
            g.DrawRectangle(Pens.Violet, 0, 0, wH, hH)
            g.Dispose()
            img.Dispose()
            CC.Dispose()

            Return nBK

        End Function

        ''' <summary>  
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="Xo"></param>
        ''' <param name="Zo"></param>
        ''' <remarks></remarks>
        Public Overloads Shared Sub DrawTopoGraphContainersOnModel(ByRef g As Graphics, ByRef TL As List(Of MOD_GraphContainer.GraphContainer),
                                                                   ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyG As MODgraphs.GraphSetting,
                                                                   ByRef Xo As Integer, ByRef Zo As Integer)
            ' Draws each visible container onto a model view. The container is positioned by
            ' PositionType, rendered fresh, and its drawn rectangle is stored in MyDetectPath.GRP.
            If TL Is Nothing Then Exit Sub
            Dim r As RectangleF

            For Each gct As MOD_GraphContainer.GraphContainer In TL
                If gct.IsVisible Then
                    Try
                        Select Case gct.PositionType
                            Case 0
                                ' Position type 0 maps model coordinates to pixels with the Y axis
                                ' flipped (Ymax - y), plus a fixed 50-pixel shift to the right.
                                ' Type 1 uses x and y as pixels directly. Type 2 treats x and y as
                                ' percentages of the project extents.
                                r.X = Xo + (gct.x - MyG.Xmin) * MyG.ScaleX + 50
                                r.Y = Zo + (MyG.Ymax - gct.y) * MyG.ScaleY
                            Case 1
                                r.X = (gct.x)
                                r.Y = (gct.y)
                            Case 2
                                r.X = Xo + (DS.ProjectInfo.Left + (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * gct.x / 100 - MyG.Xmin) * MyG.ScaleX
                                r.Y = Zo + (MyG.Ymax - (DS.ProjectInfo.Top - (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * gct.y / 100)) * MyG.ScaleY
                        End Select
                        Dim nB As Bitmap = GenerateGraphImageFromGraphContainerTopo(gct, DS, MyG)
                        ' The path is replaced on every draw, so it only ever holds the latest
                        ' rectangle.
                        gct.MyDetectPath.GRP = New Drawing2D.GraphicsPath
                        If nB IsNot Nothing Then
                            g.DrawImage(nB, r.Location.X, r.Location.Y)

                            r.Width = nB.Width
                            r.Height = nB.Height
                            gct.MyDetectPath.GRP.AddRectangle(r)
                            nB.Dispose()
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        End Sub

        ''' <summary>
        ''' Plan-view counterpart that takes percentage positions from the graph setting's extents
        ''' instead of the design section.
        ''' </summary>
        Public Overloads Shared Sub DrawTopoGraphContainersOnProjectPlan(ByRef g As Graphics,
                                                                   ByRef TL As List(Of MOD_GraphContainer.GraphContainer),
                                                                   ByRef MyI As MODprojectInfo.ProjectInformation,
                                                                   ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer)
            If TL Is Nothing Then Exit Sub
            Dim r As RectangleF

            For Each gct As MOD_GraphContainer.GraphContainer In TL
                If gct.IsVisible Then
                    Try
                        Select Case gct.PositionType
                            Case 0
                                r.X = Xo + (gct.x - MyG.Xmin) * MyG.ScaleX + 50
                                r.Y = Zo + (MyG.Ymax - gct.y) * MyG.ScaleY
                            Case 1
                                r.X = (gct.x)
                                r.Y = (gct.y)
                            Case 2
                                ' Xmin cancels here. For example, with Xmin 0, Xmax 200, x = 25,
                                ' ScaleX 2 and Xo 10, X = 10 + 50 × 2 = 110. Y is measured down
                                ' from Ymax by y percent of the height.
                                r.X = Xo + (MyG.Xmin + (MyG.Xmax - MyG.Xmin) * gct.x / 100 - MyG.Xmin) * MyG.ScaleX
                                r.Y = Zo + (MyG.Ymax - (MyG.Ymax - (MyG.Ymax - MyG.Ymin) * gct.y / 100)) * MyG.ScaleY
                        End Select
                        Dim nB As Bitmap = GenerateGraphImageFromGraphContainerTopo(gct, MyI, MyG)
                        gct.MyDetectPath.GRP = New Drawing2D.GraphicsPath
                        If nB IsNot Nothing Then
                            g.DrawImage(nB, r.Location.X, r.Location.Y)

                            r.Width = nB.Width
                            r.Height = nB.Height
                            gct.MyDetectPath.GRP.AddRectangle(r)
                            nB.Dispose()
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        End Sub
        ''' <summary>
        ''' Appends alert limit lines to a container for each of the set's alert tags that resolves
        ''' in ALRT. The requested result types decide the families of lines: x, xh and y give
        ''' horizontal limits, z gives settlement limits, and xy and xyz give total-displacement
        ''' limits.
        ''' </summary>
        Public Overloads Shared Sub GenerateGraphContainerCurvesForTopoAlertsOnMeasurementSet(ByRef gc As MOD_GraphContainer.GraphContainer,
                                                                                                    ByRef T As DeepEx2.Monitoring.TopoMeasurementSet,
                                                                                                    ByRef ALRT As List(Of MOD_BuildingClassification.BuildingDamageActionLevelLimitSet),
                                                                                                    ByRef MyDate1 As Date, ByRef MyDate2 As Date,
                                                                                                    ByRef MyResultTypes As List(Of Integer))
            If T.AlertTags Is Nothing Then Exit Sub
            If T.AlertTags.Count = 0 Then Exit Sub

            If MyResultTypes Is Nothing Then Exit Sub
            If MyResultTypes.Count = 0 Then Exit Sub

            For Each alertTag As String In T.AlertTags
                Dim MySet As MOD_BuildingClassification.BuildingDamageActionLevelLimitSet = MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.GetFromTag(ALRT, alertTag)
                If MySet IsNot Nothing Then
                    Dim isDXalert As Boolean
                    Dim isDZalert As Boolean
                    Dim isTOTALdisp As Boolean
                    For Each i As Integer In MyResultTypes
                        Select Case i
                            Case 5, 1, 6 ' x, xh, y
                                isDXalert = True
                            Case 4 ' z
                                isDZalert = True
                            Case 3, 2 ' xy, xyz
                                isTOTALdisp = True
                        End Select

                    Next
                    If isDXalert = True Then
                        ''Check deltaX, deltaY alert
                        For Each Acat As MOD_BuildingClassification.BuildingDamageActionLevelLimit In MySet.LIMITS
                            If Acat.HorizontalLimits.IsActive Then
                                ' Horizontal limits are drawn as a positive and a negated line,
                                ' each labelled with a delta h prefix plus the category
                                ' description.
                                gc.Curves.Add(GenerateGraphCurveBuildingDamageAlert(MyDate1, MyDate2, Acat, Acat.HorizontalLimits, False, GREEK_DELTA & ".h: "))
                                gc.Curves.Add(GenerateGraphCurveBuildingDamageAlert(MyDate1, MyDate2, Acat, Acat.HorizontalLimits, True, GREEK_DELTA & ".h: "))
                            End If
                        Next
                    End If
                    If isTOTALdisp = True Then
                        ''Check deltaT alert
                        For Each Acat As MOD_BuildingClassification.BuildingDamageActionLevelLimit In MySet.LIMITS
                            If Acat.TotalDisplacementLimits.IsActive Then
                                gc.Curves.Add(GenerateGraphCurveBuildingDamageAlert(MyDate1, MyDate2, Acat, Acat.TotalDisplacementLimits, False, GREEK_DELTA & ".xyz: "))
                            End If
                        Next
                    End If
                    If isDZalert = True Then
                        ''Check deltaZ alert
                        For Each Acat As MOD_BuildingClassification.BuildingDamageActionLevelLimit In MySet.LIMITS
                            If Acat.SettlementLimits.IsActive Then
                                ' Unlike the report graphs, settlement lines here use positive
                                ' ValMax with no negation.
                                gc.Curves.Add(GenerateGraphCurveBuildingDamageAlert(MyDate1, MyDate2, Acat, Acat.SettlementLimits, False, GREEK_DELTA & ".z: "))
                            End If
                        Next
                    End If
                End If
            Next

        End Sub
        ''' <summary>  
        ''' </summary>
        ''' <param name="o"></param>
        ''' <param name="cat"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function GenerateGraphCurveBuildingDamageAlert(ByRef MyDate1 As Date, ByRef MyDate2 As Date, ByRef o As MOD_BuildingClassification.BuildingDamageActionLevelLimit,
                                                     ByRef a1 As MOD_BuildingClassification.AlertLevelLimits, ByRef OptionTurnNegative As Boolean, Optional ByVal BaseDescribe As String = "") As correlationControl.GraphCurve
            ' Builds a flat line at the limit's ValMax, optionally negated, from MyDate1 to
            ' MyDate2. It uses no symbols and the category's colour, and its label is BaseDescribe
            ' followed by the category description.
            Dim xAl(1) As Double
            Dim yAl(1) As Double
            xAl(0) = MyDate1.ToOADate
            xAl(1) = MyDate2.ToOADate
            yAl(0) = a1.ValMax
            If OptionTurnNegative Then yAl(0) *= -1.0
            yAl(1) = yAl(0)
            Dim nMy As New correlationControl.GraphCurve(BaseDescribe & o.Description, o.MyColor, xAl, yAl)
            nMy.Symbol = ZedGraph.SymbolType.None
            Return nMy
        End Function

        ''' <summary>  
        ''' </summary>
        ''' <param name="o"></param>
        ''' <param name="MyS"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GenerateTable(ByRef o As DeepEx2.Monitoring.TopoMonitoring, ByRef MyS As MOD_InclinoViewer.Saite) As String(,)
            ' Builds a string table indexed (column, row). Row 0 holds headers, and each non-null,
            ' non-excluded set fills one row in list order. Values use ConvLD with 4 decimals, or
            ' 1000 with 2 decimals and (mm) when the unit system is above 1.
            Dim i As Integer = 0
            Dim FCT As Double = MyS.GeneralInfo.ConvLD
            Dim nposT As Integer = 4
            Dim stot As String = " (in)"
            If MyS.GeneralInfo.UnitSystem > 1 Then
                nposT = 2
                FCT = 1000.0
                stot = " (mm)"
            End If

            Dim ip2 As Integer = 0
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In o.Measurements
                If m IsNot Nothing Then
                    If Not m.ExcludeFromReport Then
                        ip2 += 1
                    End If
                End If
            Next
            ' Columns 0 to 7 are point, date, dz, dx, dy, dxy, dxyz and alert level. The first
            ' pass counts the included sets so the rows fit.
            Dim TBL(7, ip2 + 1) As String
            TBL(0, i) = "Point"
            TBL(1, i) = "Date"
            TBL(2, i) = GREEK_DELTA & ".z" & stot
            TBL(3, i) = GREEK_DELTA & ".x" & stot
            TBL(4, i) = GREEK_DELTA & ".y" & stot
            TBL(5, i) = GREEK_DELTA & ".xy" & stot
            TBL(6, i) = GREEK_DELTA & ".xyz" & stot
            TBL(7, i) = "Alert Level"
            For Each m As DeepEx2.Monitoring.TopoMeasurementSet In o.Measurements
                If m IsNot Nothing Then
                    If Not m.ExcludeFromReport Then
                        i += 1
                        Dim TEV As DeepEx2.TimeEvents.TimeLine = m.GetTimeline
                        Dim LstTIm As DeepEx2.TimeEvents.ConstructionTimeEvent = TEV.GetLastEvent

                        TBL(0, i) = m.Name
                        If LstTIm IsNot Nothing Then
                            TBL(1, i) = LstTIm.TimeStamp.ToString
                            ' As in the report page, values come from the last reading within five
                            ' days before the last timeline event. If that window is empty, only
                            ' the name and date are filled in.
                            Dim lm As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = m.GetMeasurmentsBetweenTime(LstTIm.TimeStamp.AddDays(-5), LstTIm.TimeStamp)
                            If lm.Count > 0 Then
                                Dim ic As Integer = lm.Count - 1
                                TBL(2, i) = Math.Round(lm(ic).Displacement.z * FCT, nposT)
                                TBL(3, i) = Math.Round(lm(ic).Displacement.x * FCT, nposT)
                                TBL(4, i) = Math.Round(lm(ic).Displacement.y * FCT, nposT)
                                TBL(5, i) = Math.Round(Math.Sqrt(Math.Pow(lm(ic).Displacement.x, 2) + Math.Pow(lm(ic).Displacement.y, 2)) * FCT, nposT)
                                TBL(6, i) = Math.Round(Math.Sqrt(Math.Pow(lm(ic).Displacement.x, 2) + Math.Pow(lm(ic).Displacement.y, 2) + Math.Pow(lm(ic).Displacement.z, 2)) * FCT, nposT)
                                ' The alert level comes from alert history matched by group tag
                                ' and set tag. A blank string is written when none is found.
                                Dim ALRT As MOD_AlertHistory.AlertHistory = MOD_AlertHistory.AlertHistory.GetFromBaseAndSecondaryTag(MyS.TopoAlertHistoryData, o.Tag, m.Tag)
                                If ALRT IsNot Nothing Then
                                    TBL(7, i) = ALRT.GetAlertLevelAtLastDate
                                Else
                                    TBL(7, i) = " "
                                End If

                            End If
                        Else
                            ' Sets with no timeline events get blank strings in every value
                            ' column.
                            TBL(1, i) = " "
                            TBL(2, i) = " "
                            TBL(3, i) = " "
                            TBL(4, i) = " "
                            TBL(5, i) = " "
                            TBL(6, i) = " "
                            TBL(7, i) = " "
                        End If
                    End If
                End If
            Next

            Return TBL

        End Function

        ''' <summary>
        ''' Find the maximum distance of any node or sensor from the specified point
        ''' </summary>
        ''' <param name="MyS"></param>
        ''' <param name="P3"></param>
        ''' <param name="refP">The reference Point </param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function MaxDistanceBetweenItems(ByRef MyS As MOD_InclinoViewer.Saite,
                                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef refP As ModMain.Dpoint) As Double

            ' Returns the largest planar XY distance from refP to any project node, any sensor
            ' that has coordinates, or any topo set's initial position in world coordinates. It
            ' returns 0 when there are none.
            Dim dL As Double = 0.0
            If P3.NODES IsNot Nothing Then
                For Each nd As MOD_NodeClass.NODE In P3.NODES
                    dL = Math.Max(dL, Math.Sqrt(Math.Pow(nd.X - refP.X, 2) + Math.Pow(nd.Y - refP.Y, 2)))
                Next
            End If

            If MyS.Sensors IsNot Nothing Then
                For Each c As MOD_TiltMeter.SensorCollection In MyS.Sensors
                    If c.Sensors.Count > 0 Then
                        For Each s As MOD_TiltMeter.SensorChannel In c.Sensors
                            If s.HasCoordinates Then
                                dL = Math.Max(dL, Math.Sqrt(Math.Pow(s.x - refP.X, 2) + Math.Pow(s.y - refP.Y, 2)))
                            End If
                        Next
                    End If
                Next
            End If

            For Each scr As DeepEx2.Monitoring.TopoMonitoring In MyS.TopoMonitoringGroups
                For Each m As DeepEx2.Monitoring.TopoMeasurementSet In scr.Measurements
                    Dim cm2 As ValriLix.sVector3 = scr.GeoRef.TransformLocalCoordsToWorld(m.InitialPosition)
                    dL = Math.Max(dL, Math.Sqrt(Math.Pow(cm2.x - refP.X, 2) + Math.Pow(cm2.y - refP.Y, 2)))
                Next
            Next

            Return dL

        End Function

        ''' <summary>
        ''' Find the average location of all nodes, sensors, sources, points of the project
        ''' </summary>
        ''' <param name="MyS"></param>
        ''' <param name="P3"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function AverageProjectLocation(ByRef MyS As MOD_InclinoViewer.Saite,
                                                                ByRef P3 As MOD_3D_Project.Project3D_Deep) As ModMain.Dpoint

            ' Computes the mean XY of project nodes, geolocated sensor collections and topo
            ' initial positions, all in the project's world frame. When nothing is counted, the
            ' new Dpoint is returned unchanged.
            Dim refP As New ModMain.Dpoint
            Dim nsum As Integer = 0
            If P3.NODES IsNot Nothing Then
                For Each nd As MOD_NodeClass.NODE In P3.NODES
                    refP.X += nd.X
                    refP.Y += nd.Y
                    nsum += 1
                Next
            End If
            Dim lng2 As Double = P3.MapRef.RefLongitude
            Dim lng1 As Double = MyS.MapRef.RefLongitude
            Dim N1 As Double = lng1 - lng2
            Dim dLeng As Double = MapReference.LongitudeToLength(N1, P3.GeneralInfo, P3.MapRef.RefLatitude)
            Dim lat2 As Double = P3.MapRef.RefLatitude
            Dim lat1 As Double = MyS.MapRef.RefLatitude
            N1 = lat1 - lat2
            Dim dLat As Double = MapReference.LongitudeToLength(N1, P3.GeneralInfo, P3.MapRef.RefLatitude)
            If MyS.Sensors IsNot Nothing Then
                For Each c As MOD_TiltMeter.SensorCollection In MyS.Sensors
                    If c.Sensors.Count > 0 Then
                        ' Only collections with both LAT and LNG non-zero are counted. Each
                        ' contributes one point, whatever its number of channels.
                        If Not c.LAT = 0 And Not c.LNG = 0 Then
                            N1 = c.LNG - lng2
                            ' Offsets from the project's reference longitude and latitude are
                            ' turned into lengths by MapReference.LongitudeToLength, for both
                            ' axes. RefX or RefY is then added, so each collection lands in world
                            ' coordinates.
                            refP.X += MapReference.LongitudeToLength(N1, P3.GeneralInfo, P3.MapRef.RefLatitude) + P3.MapRef.RefX
                            N1 = c.LAT - lat2
                            refP.Y += MapReference.LongitudeToLength(N1, P3.GeneralInfo, P3.MapRef.RefLatitude) + P3.MapRef.RefY
                            nsum += 1
                        End If
                    End If
                Next
            End If
            For Each scr As DeepEx2.Monitoring.TopoMonitoring In MyS.TopoMonitoringGroups
                For Each m As DeepEx2.Monitoring.TopoMeasurementSet In scr.Measurements
                    Dim cm2 As ValriLix.sVector3 = scr.GeoRef.TransformLocalCoordsToWorld(m.InitialPosition)
                    refP.X += cm2.x
                    refP.Y += cm2.y
                    nsum += 1
                Next
            Next

            If nsum > 0 Then
                refP.X *= 1 / nsum
                refP.Y *= 1 / nsum
            End If

            Return refP


        End Function

        ''' <summary>
        ''' Maps a radius to a map zoom level. Feet (unit system 1) are converted by 0.3048, and the
        ''' result is scaled by 200 / PixelWidth. Scaled values below 25 keep 19, values from 25 to
        ''' 50 give 18, and values above 50 give 17. For example, 100 m at 400 pixels becomes 50 and
        ''' gives 18.
        ''' </summary>
        Public Shared Function ReturnGMPzoomScaleFromDistance(ByVal maxDist As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef PixelWidth As Integer) As Double
            Dim darea As Double = 19.0
            Dim dist As Double = maxDist
            If MyI.UnitSystem = 1 Then
                dist *= 0.3048
            End If
            dist *= 200 / PixelWidth
            If dist < 25 Then
            ElseIf dist >= 25 And dist <= 50 Then
                darea = 18
            ElseIf dist > 50 Then
                darea = 17
            ElseIf dist > 100 Then
                darea = 16
            End If
            Return darea
        End Function

    End Class

#End Region

End Module
End Namespace
