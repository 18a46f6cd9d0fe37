' Draws topographic monitoring points as pentagon markers on plan views, and connector points in
' section views, optionally with displacement arrows taken from each point's last reading before a
' chosen date. Every plan routine maps world coordinates to screen pixels the same way: subtract
' Xmin and scale by ScaleX for X, and subtract the point's Y from Ymax and scale by ScaleY so that
' screen Y grows downward. The detection variants store each marker's outline in a
' TopoMeasurementSetDetectionPath, matched by group tag and set tag, so later clicks can be
' hit-tested and highlighted. ClearTopoDetections drops entries whose tags no longer exist. The
' class also fills latitude and longitude on measurement sets and keeps a shared maximum
' displacement for scaling.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports ValriLix
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014
Public Module MOD_TopoMonitoringDrawing
    ''' <summary>
    ''' Stateless drawing helpers, apart from the shared MaxDX. All members take their graphics,
    ''' scale settings and data as arguments.
    ''' </summary>
    Public Class TopoMonitoringDrawing
        ''' <summary>
        ''' Largest displacement magnitude found by SetMaxDisplacementAtDate, in label units. It is
        ''' reset to a unit-dependent floor (1 or 20) each time that method runs, so it never drops
        ''' below that floor.
        ''' </summary>
        Public Shared MaxDX As Double = 1

        ''' <summary>
        ''' Draws every group with hit-test paths and then prunes TDET. Running the prune after
        ''' drawing removes entries for groups or sets that were deleted and so were not redrawn.
        ''' </summary>
        Public Shared Sub DrawTopoMonitoringPlan(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef TL As List(Of DeepEx2.Monitoring.TopoMonitoring), ByRef TDET As List(Of TopoMeasurementSetDetectionPath), ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            ' A Nothing list draws nothing and also skips the prune, so TDET keeps whatever it
            ' held.
            If TL Is Nothing Then Return
            For Each c In TL
                DrawTopoMonitoringPlanAndGeneratePaths(g, MyG, Xo, Yo, MyI, c, TDET, ViewOpts)
            Next

            '*************************************************************************
            '*************************************************************************
            '*************************************************************************
            Call ClearTopoDetections(TL, TDET) '' ensure removal of non-existent items from list
            '*************************************************************************
            '*************************************************************************
            '*************************************************************************
        End Sub
        ''' <summary>
        ''' Removes each detection entry whose TAG_GROUP has no matching group Tag in TL, or whose
        ''' TAG_SET has no matching measurement Tag inside that group. TL and TDET must not be
        ''' Nothing when TDET has entries.
        ''' </summary>
        Public Shared Sub ClearTopoDetections(ByRef TL As List(Of DeepEx2.Monitoring.TopoMonitoring), ByRef TDET As List(Of TopoMeasurementSetDetectionPath))
            Dim FlagFound As Boolean
            If TDET.Count > 0 Then
                ' Walks backwards so RemoveAt only shifts entries that were already checked. For
                ' example, removing index 3 of 5 leaves indices 0 to 2 unchanged for the next
                ' passes.
                For cdet = TDET.Count - 1 To 0 Step -1
                    FlagFound = False
                    For Each g In TL
                        ' A group only counts when its tag matches and one of its measurements
                        ' carries the set tag. A group match alone is not enough.
                        If TDET(cdet).TAG_GROUP = g.Tag Then
                            For Each s In g.Measurements
                                If s.Tag = TDET(cdet).TAG_SET Then
                                    FlagFound = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' Stops scanning groups at the first full match. Duplicate group tags
                        ' therefore do not matter.
                        If FlagFound Then Exit For
                    Next
                    ' An entry is removed only after every group has been checked without a full
                    ' match.
                    If Not FlagFound Then TDET.RemoveAt(cdet)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Draws one group's markers and refreshes, or creates, one detection entry per drawn
        ''' measurement. Entries are found by the (group Tag, measurement Tag) pair, so each pair
        ''' keeps one entry across redraws.
        ''' </summary>
        Public Shared Sub DrawTopoMonitoringPlanAndGeneratePaths(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef T As DeepEx2.Monitoring.TopoMonitoring, ByRef TDET As List(Of TopoMeasurementSetDetectionPath), ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            ' Half a world unit in pixels. With DoNotShowWhenTooSmall set, any ScaleX below 4
            ' gives less than 2 and the whole group is skipped.
            Dim SIZEPX As Double = 0.5 * MyG.ScaleX '' pixels
            Dim DoNotShowWhenTooSmall As Boolean = True
            Dim ShowLimitedTopoPoints As Boolean = False
            If ViewOpts IsNot Nothing Then
                DoNotShowWhenTooSmall = ViewOpts.DoNotShowWhenTooSmall
                ShowLimitedTopoPoints = ViewOpts.ShowLimitedTopoPoints
            End If
            ' These defaults apply when ViewOpts is Nothing: the group hides when too small, and
            ' every point is shown.
            If DoNotShowWhenTooSmall Then
                If SIZEPX < 2 Then Return
            End If

            Dim d As Integer

            ' ShowLimitedTopoPoints can only be True when ViewOpts was supplied, so reading
            ' ListTopoTags below never reaches a Nothing ViewOpts.
            If ShowLimitedTopoPoints Then
                ' Passed as MinSize, so limited-view markers get a half-size of at least 12 pixels
                ' after doubling and stay visible at small scales.
                d = 12
                For Each a In T.Measurements
                    ' Only measurements whose Tag is listed are drawn, and only those get
                    ' detection entries.
                    If ViewOpts.ListTopoTags.Contains(a.Tag) Then
                        Dim Ploc As sVector3 = T.GeoRef.TransformLocalCoordsToWorld(a.InitialPosition)
                        ' Example: Xo=10, Xmin=100, Ploc.x=105, ScaleX=4 gives X = 10 + 5*4 = 30.
                        ' The result is rounded to Integer.
                        Dim X As Integer = Xo + (Ploc.x - MyG.Xmin) * MyG.ScaleX
                        ' Y is flipped. With Yo=5, Ymax=200, Ploc.y=190 and ScaleY=4, Y = 5 + 10*4
                        ' = 45, so higher world Y sits nearer the top.
                        Dim Y As Integer = Yo + (MyG.Ymax - Ploc.y) * MyG.ScaleY

                        ' Reuses the existing entry when there is one, so IsSelected set by
                        ' DetectedList survives a redraw.
                        Dim MyDet As TopoMeasurementSetDetectionPath = TopoMeasurementSetDetectionPath.ReturnItemFromMatch(TDET, T.Tag, a.Tag)
                        If MyDet Is Nothing Then '' first detection
                            '*********************
                            MyDet = New TopoMeasurementSetDetectionPath With {
                                .TAG_GROUP = T.Tag,
                                .TAG_SET = a.Tag,
                                .QuickName = a.Name
                            }
                            ' Added once per new pair. ReturnItemFromMatch finds it on later
                            ' redraws, so no duplicates build up.
                            TDET.Add(MyDet)
                            '*********************
                        End If
                        ' A fresh path on each draw means the hit-test shape follows the current
                        ' scale and offset instead of piling up old outlines.
                        MyDet.DetectPath.GRP = New GraphicsPath
                        ' Fills the marker with the measurement's stored ARGB colour, outlines and
                        ' labels it in OrangeRed, and appends the outline to the detection path.
                        ' The angle is 0, so the pentagon is not rotated.
                        DrawPlanPentagonNoFill(g, Color.FromArgb(a.MyColor), Color.OrangeRed, MyG, MyI, X, Y, MyDet.DetectPath.GRP, MyG.ScaleX, True, a.Name, 0, d)
                    End If
                Next
            Else
                ' Full view: every measurement is drawn and tracked. MinSize is left at its
                ' default of 0.
                For Each a In T.Measurements
                    Dim Ploc As sVector3 = T.GeoRef.TransformLocalCoordsToWorld(a.InitialPosition)
                    Dim X As Integer = Xo + (Ploc.x - MyG.Xmin) * MyG.ScaleX
                    Dim Y As Integer = Yo + (MyG.Ymax - Ploc.y) * MyG.ScaleY

                    Dim MyDet As TopoMeasurementSetDetectionPath = TopoMeasurementSetDetectionPath.ReturnItemFromMatch(TDET, T.Tag, a.Tag)
                    If MyDet Is Nothing Then '' first detection
                        '*********************
                        MyDet = New TopoMeasurementSetDetectionPath With {
                            .TAG_GROUP = T.Tag,
                            .TAG_SET = a.Tag,
                            .QuickName = a.Name
                        }
                        TDET.Add(MyDet)
                        '*********************
                    End If
                    MyDet.DetectPath.GRP = New GraphicsPath
                    DrawPlanPentagonNoFill(g, Color.FromArgb(a.MyColor), Color.OrangeRed, MyG, MyI, X, Y, MyDet.DetectPath.GRP, MyG.ScaleX, True, a.Name, 0)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same drawing as DrawTopoMonitoringPlan, but it does not touch any detection list, for
        ''' output where clicks are not needed.
        ''' </summary>
        Public Shared Sub DrawTopoMonitoringPlanWithoutGeneratePaths(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef TL As List(Of DeepEx2.Monitoring.TopoMonitoring), ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            If TL Is Nothing Then Return
            For Each c In TL
                DrawTopoMonitoringPlanNoDetection(g, MyG, Xo, Yo, MyI, c, ViewOpts)
            Next
        End Sub
        ''' <summary>
        ''' Mirrors DrawTopoMonitoringPlanAndGeneratePaths, with the same size cut-off and tag
        ''' filter, but each outline goes into a throwaway path.
        ''' </summary>
        Public Shared Sub DrawTopoMonitoringPlanNoDetection(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef T As DeepEx2.Monitoring.TopoMonitoring, ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            Dim SIZEPX As Double = 0.5 * MyG.ScaleX '' pixels
            Dim DoNotShowWhenTooSmall As Boolean = True
            Dim ShowLimitedTopoPoints As Boolean = False
            If ViewOpts IsNot Nothing Then
                DoNotShowWhenTooSmall = ViewOpts.DoNotShowWhenTooSmall
                ShowLimitedTopoPoints = ViewOpts.ShowLimitedTopoPoints
            End If
            If DoNotShowWhenTooSmall Then
                If SIZEPX < 2 Then Return
            End If

            Dim d As Integer

            If ShowLimitedTopoPoints Then
                d = 12
                For Each a In T.Measurements
                    If ViewOpts.ListTopoTags.Contains(a.Tag) Then
                        Dim Ploc As sVector3 = T.GeoRef.TransformLocalCoordsToWorld(a.InitialPosition)
                        Dim X As Integer = Xo + (Ploc.x - MyG.Xmin) * MyG.ScaleX
                        Dim Y As Integer = Yo + (MyG.Ymax - Ploc.y) * MyG.ScaleY
                        ' Local path that only satisfies DrawPlanPentagonNoFill's argument.
                        ' Nothing reads it afterwards.
                        Dim GRP As New GraphicsPath
                        DrawPlanPentagonNoFill(g, Color.FromArgb(a.MyColor), Color.OrangeRed, MyG, MyI, X, Y, GRP, MyG.ScaleX, True, a.Name, 0, d)
                    End If
                Next
            Else
                For Each a In T.Measurements
                    Dim Ploc As sVector3 = T.GeoRef.TransformLocalCoordsToWorld(a.InitialPosition)
                    Dim X As Integer = Xo + (Ploc.x - MyG.Xmin) * MyG.ScaleX
                    Dim Y As Integer = Yo + (MyG.Ymax - Ploc.y) * MyG.ScaleY
                    Dim GRP As New GraphicsPath
                    ' MinSize 0 here, as in the detection variant's full view.
                    DrawPlanPentagonNoFill(g, Color.FromArgb(a.MyColor), Color.OrangeRed, MyG, MyI, X, Y, GRP, MyG.ScaleX, True, a.Name, 0, 0)
                Next
            End If

        End Sub
        ''' <summary>
        ''' Overload without detection. One path is created per group and shared by all that group's
        ''' markers, so it gathers all their outlines.
        ''' </summary>
        Public Shared Sub DrawTopoMonitoringPlanWithDisplacementAtDate(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef TYPE_GRAPH As Integer, ByRef SCALER As Double, ByRef MyDate As Date, ByRef ConvLD As Double, ByRef OptShowVal As Boolean, ByRef TL As List(Of DeepEx2.Monitoring.TopoMonitoring), ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            If TL Is Nothing Then Return
            For Each c In TL
                Dim myGRP As New GraphicsPath
                DrawTopoMonitoringPlanWithDisplacementAtDateBase(g, MyG, Xo, Yo, MyI, TYPE_GRAPH, SCALER, MyDate, ConvLD, OptShowVal, c, myGRP, ViewOpts)
            Next
        End Sub
        ''' <summary>
        ''' Overload with detection. Unlike DrawTopoMonitoringPlan, it prunes TDET before drawing,
        ''' so stale entries are gone before new ones are looked up or added.
        ''' </summary>
        Public Shared Sub DrawTopoMonitoringPlanWithDisplacementAtDate(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef TYPE_GRAPH As Integer, ByRef SCALER As Double, ByRef MyDate As Date, ByRef ConvLD As Double, ByRef OptShowVal As Boolean, ByRef TL As List(Of DeepEx2.Monitoring.TopoMonitoring), ByRef TDET As List(Of TopoMeasurementSetDetectionPath), ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            If TL Is Nothing Then Return
            ' Depends on the Nothing check above, because ClearTopoDetections loops over TL.
            Call ClearTopoDetections(TL, TDET) '' ensure removal of non-existent items from list
            For Each c In TL
                '*************************************************************************
                '*************************************************************************
                '*************************************************************************
                DrawTopoMonitoringPlanWithDisplacementAtDateBaseWithDetection(g, MyG, Xo, Yo, MyI, TYPE_GRAPH, SCALER, MyDate, ConvLD, OptShowVal, c, TDET, ViewOpts)
                '*************************************************************************
                '*************************************************************************
                '*************************************************************************
            Next
        End Sub
        '*************************************************************************
        '*************************************************************************
        '*************************************************************************
        Public Shared Sub DrawScaledText(ByRef g As Graphics, ByRef r1 As Integer, ByRef x1 As Integer, ByRef y1 As Integer, ByRef TextToDraw As String, ByRef MyB1 As Brush)
            ' rtxt caps the label's upward offset at 15. Sizes of 2 or below draw no text.
            Dim rtxt As Integer = System.Math.Min(r1, 15)
            If rtxt > 2 Then
                ' r1 is ByRef, so capping it to 14 also changes the caller's variable. Font size
                ' and offset both use the capped value.
                r1 = System.Math.Min(r1, 14)
                Using MyF As New Font("Arial", r1, FontStyle.Regular)
                    ' Text starts 3 pixels right of the centre and sits above it. Example: r1=20
                    ' gives rtxt=15 and r1=14, so the top edge is at y1-29.
                    g.DrawString(TextToDraw, MyF, MyB1, x1 + 3, y1 - r1 - rtxt)
                End Using
            End If
        End Sub
        '*************************************************************************
        '*************************************************************************
        '*************************************************************************
        Public Shared Sub DrawPlanPentagonNoFill(ByRef g As Graphics, ByRef BackColor As Color, ByRef FrontColor As Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Double, Optional MinSize As Integer = 0)
            ' Base marker size in world units before scaling. UnitSystem 1 uses 0.5 in place of
            ' 0.15, and both values are then halved.
            Dim BaseSIZE As Double = 0.15
            If MyI.UnitSystem = 1 Then BaseSIZE = 0.5
            BaseSIZE *= 0.5
            BaseSIZE *= PlanDrawScale
            ' Example: UnitSystem 2, PlanDrawScale=10, ScaleX=10 gives 0.075*10*10 = 7.5, which
            ' rounds to 8 pixels. Any result is raised to at least 2.
            Dim r1 As Integer = Math.Max(BaseSIZE * MyG.ScaleX, 2)
            ' Caps the half-size at the tilt-meter sensor maximum, so markers match sensor markers
            ' at large zoom.
            r1 = System.Math.Min(r1, DEEPEX2014.MOD_TiltMeter.SensorCollection.PixelSizeMax)
            Dim PixelSizeCircle = r1

            Dim MyBTXT As Brush = New SolidBrush(FrontColor)
            Dim MyB1 As Brush = New SolidBrush(BackColor)
            Dim MyP1 As Pen = New Pen(FrontColor)
            Dim r2 As Integer = Math.Max(r1 * 1.25, r1 + 1)

            ' Doubling happens after the cap, so the drawn half-size can reach twice PixelSizeMax.
            ' MinSize then sets a floor on the doubled value.
            r1 = r1 * 2
            r1 = Math.Max(r1, MinSize)

            Dim qx As Integer = x1 - r1
            Dim qy As Integer = y1 - r1

            ' Five vertices: top, right, two lower corners pulled in to two thirds of r1, and
            ' left. Together they make a house-like pentagon centred on (x1, y1).
            Dim P1(4) As PointF
            Dim GRP2 As New GraphicsPath
            P1(0).X = x1
            P1(0).Y = y1 - r1
            P1(1).X = x1 + r1
            P1(1).Y = y1
            P1(2).X = x1 + 2 * r1 / 3
            P1(2).Y = y1 + r1
            P1(3).X = x1 - 2 * r1 / 3
            P1(3).Y = P1(2).Y
            P1(4).X = x1 - r1
            P1(4).Y = y1

            ' CloseFigure joins the left vertex back to the top so the outline is closed for fill
            ' and hit-testing.
            GRP2.AddLines(P1)
            GRP2.CloseFigure()

            ' Rotation happens about the marker centre, in degrees. Callers in this file always
            ' pass 0.
            If angDEG <> 0 Then
                Dim px As PointF = Nothing
                px.X = x1
                px.Y = y1
                Dim TR As New System.Drawing.Drawing2D.Matrix

                TR.RotateAt(angDEG, px)
                GRP2.Transform(TR)
            End If

            ' Fill first and outline second, so the outline stays visible on top of the fill.
            g.FillPath(MyB1, GRP2)
            g.DrawPath(MyP1, GRP2)
            qx = x1 - 1
            qy = y1 - 1
            ' A 2-pixel red circle marks the exact surveyed position inside the pentagon.
            g.DrawEllipse(Pens.Red, qx, qy, 2, 2)

            ' The outline goes into the caller's path with connect=True, which joins it to the
            ' last figure already in that path. This is how one path collects several markers.
            GRP.AddPath(GRP2, True)

            If OptShowText Then
                ' The text brush uses FrontColor, so labels match the outline colour.
                MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.DrawScaledText(g, r1, x1, y1, TextToDraw, MyBTXT)
            End If
            ' The brushes, pen and temporary path are disposed here. The caller's GRP keeps its
            ' own copy of the outline from AddPath.
            MyBTXT.Dispose()
            MyB1.Dispose()
            MyP1.Dispose()
            GRP2.Dispose()

        End Sub
        '*************************************************************************
        '*************************************************************************
        '*************************************************************************
        Public Shared Sub DrawTopoMonitoringPlanWithDisplacementAtDateBase(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef TYPE_GRAPH As Integer, ByRef SCALER As Double, ByRef MyDate As Date, ByRef ConvLD As Double, ByRef OptShowVal As Boolean, ByRef T As DeepEx2.Monitoring.TopoMonitoring, ByRef GRP As GraphicsPath, ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            ' Same size cut-off as the plain plan drawing. Without ViewOpts, the group hides below
            ' ScaleX 4.
            Dim SIZEPX As Double = 0.5 * MyG.ScaleX '' pixels
            Dim DoNotShowWhenTooSmall As Boolean = True
            Dim ShowLimitedTopoPoints As Boolean = False
            If ViewOpts IsNot Nothing Then
                DoNotShowWhenTooSmall = ViewOpts.DoNotShowWhenTooSmall
                ShowLimitedTopoPoints = ViewOpts.ShowLimitedTopoPoints
            End If
            If DoNotShowWhenTooSmall Then
                If SIZEPX < 2 Then Return
            End If
            ' BaseSIZE ends up as 0.075 or 0.25 times ScaleX. The next line multiplies by ScaleX
            ' again.
            Dim BaseSIZE As Double = 0.15
            If MyI.UnitSystem = 1 Then BaseSIZE = 0.5
            BaseSIZE *= 0.5
            BaseSIZE *= MyG.ScaleX

            ' Example: ScaleX=4 with the 0.075 base gives 0.3*4 = 1.2, raised to 2, doubled to 4.
            ' This sets both font size and arrow head size.
            Dim SIZE As Integer = Math.Max(BaseSIZE * MyG.ScaleX, 2) * 2
            Dim rtxt As Integer = System.Math.Min(SIZE, 15)
            ' SIZE is capped at 14, the same cap DrawScaledText uses.
            If rtxt <= 2 Then Return
            SIZE = System.Math.Min(SIZE, 14)
            ' When small markers are forced on, the value text is at least 8 points so it stays
            ' readable.
            If Not DoNotShowWhenTooSmall Then SIZE = Math.Max(SIZE, 8)
            Dim MyF As New Font("Arial", SIZE, FontStyle.Regular)

            ' MinSize for the markers. In limited view it is 12, as in the plain plan drawing.
            Dim DisplText As Integer = 0
            If ShowLimitedTopoPoints Then DisplText = 12

            For Each a In T.Measurements
                Dim MyStep As Boolean = True
                ' With ViewOpts Nothing, ShowLimitedTopoPoints stays False, so every measurement
                ' is drawn.
                If ShowLimitedTopoPoints Then
                    DisplText = 12
                    If ViewOpts IsNot Nothing Then
                        MyStep = ViewOpts.ListTopoTags.Contains(a.Tag)
                    End If

                End If
                If MyStep Then

                    Dim Ploc As sVector3 = T.GeoRef.TransformLocalCoordsToWorld(a.InitialPosition)
                    Dim X As Integer = Xo + (Ploc.x - MyG.Xmin) * MyG.ScaleX
                    Dim Y As Integer = Yo + (MyG.Ymax - Ploc.y) * MyG.ScaleY

                    ' The marker outline is appended to the shared GRP from the caller, not to a
                    ' per-point path.
                    DrawPlanPentagonNoFill(g, Color.FromArgb(a.MyColor), Color.OrangeRed, MyG, MyI, X, Y, GRP, MyG.ScaleX, True, a.Name, 0, DisplText)
                    ' A failure while reading or drawing one point's displacement is caught here.
                    ' Only that point's arrow is lost, and the loop goes on with the next
                    ' measurement.
                    Try

                        ' The displacement shown is the latest reading at or before MyDate. With
                        ' no such reading, the point keeps its marker and gets no arrow.
                        Dim M As DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint = a.GetLastMeasurementBeforeTime(MyDate)

                        If M IsNot Nothing Then

                            Dim xAR As Double = 0
                            Dim Z1 As Double
                            ' 102 draws the X component, 103 the Y component, and 4 or 104 the
                            ' horizontal magnitude with its direction. Any other value leaves Z1
                            ' and xAR at 0, so the arrow has zero length.
                            Select Case TYPE_GRAPH
                                Case 102
                                    Z1 = M.Displacement.x * ConvLD
                                Case 103
                                    Z1 = M.Displacement.y * ConvLD
                                Case 4, 104
                                    Z1 = Math.Sqrt(M.Displacement.y ^ 2 + M.Displacement.x ^ 2) * ConvLD
                                    ' For 102 and 103 xAR stays 0, so the arrow points along +X
                                    ' and its length is signed by the component.
                                    xAR = Mod_Math.FindAnglefromX(M.Displacement.x, M.Displacement.y, 0, 0)

                            End Select
                            ' Example: dx=3 and dy=4 with ConvLD=1 and type 104 give Z1=5.
                            ' SCALER=10 then gives a 50-pixel arrow labelled 5.
                            Dim Z As Double = Z1 * SCALER
                            ' The label is the converted value rounded to 2 decimals. The arrow
                            ' length uses the scaled value.
                            Call Draw_Arrow_From(g, SIZE, X, Y, Z, xAR, Math.Round(Z1, 2), OptShowVal, Pens.Red, MyF)
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next
        End Sub
        ''' <summary>
        ''' Combines the displacement arrows with detection tracking. Each marker gets its own
        ''' refreshed path in TDET instead of sharing one path.
        ''' </summary>
        Public Shared Sub DrawTopoMonitoringPlanWithDisplacementAtDateBaseWithDetection(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef TYPE_GRAPH As Integer, ByRef SCALER As Double, ByRef MyDate As Date, ByRef ConvLD As Double, ByRef OptShowVal As Boolean, ByRef T As DeepEx2.Monitoring.TopoMonitoring, ByRef TDET As List(Of TopoMeasurementSetDetectionPath), ByRef ViewOpts As MOD_SiteMasterPlanViewOptions.SiteMasterPlanViewOptions)
            ' Same size cut-off as the other plan routines.
            Dim SIZEPX As Double = 0.5 * MyG.ScaleX '' pixels
            Dim DoNotShowWhenTooSmall As Boolean = True
            Dim ShowLimitedTopoPoints As Boolean = False
            If ViewOpts IsNot Nothing Then
                DoNotShowWhenTooSmall = ViewOpts.DoNotShowWhenTooSmall
                ShowLimitedTopoPoints = ViewOpts.ShowLimitedTopoPoints
            End If
            If DoNotShowWhenTooSmall Then
                If SIZEPX < 2 Then Return
            End If
            Dim BaseSIZE As Double = 0.15
            If MyI.UnitSystem = 1 Then BaseSIZE = 0.5
            BaseSIZE *= 0.5
            BaseSIZE *= MyG.ScaleX

            ' Same SIZE calculation as the non-detection variant. Example: ScaleX=4 gives SIZE 4.
            Dim SIZE As Integer = Math.Max(BaseSIZE * MyG.ScaleX, 2) * 2
            Dim rtxt As Integer = System.Math.Min(SIZE, 15)
            ' Here the small-text return only applies when hiding small items is enabled.
            If DoNotShowWhenTooSmall Then
                If rtxt <= 2 Then Return
            End If
            SIZE = System.Math.Min(SIZE, 14)
            If Not DoNotShowWhenTooSmall Then SIZE = Math.Max(SIZE, 8)
            Dim MyF As New Font("Arial", SIZE, FontStyle.Regular)

            Dim DisplText As Integer = 0
            If ShowLimitedTopoPoints Then DisplText = 12

            For Each a In T.Measurements
                Dim MyStep As Boolean = True
                If ShowLimitedTopoPoints Then
                    If ViewOpts IsNot Nothing Then
                        MyStep = ViewOpts.ListTopoTags.Contains(a.Tag)
                    End If

                End If
                If MyStep Then

                    Dim Ploc As sVector3 = T.GeoRef.TransformLocalCoordsToWorld(a.InitialPosition)
                    Dim X As Integer = Xo + (Ploc.x - MyG.Xmin) * MyG.ScaleX
                    Dim Y As Integer = Yo + (MyG.Ymax - Ploc.y) * MyG.ScaleY

                    '*************************************************************************
                    '*************************************************************************
                    '*************************************************************************
                    Dim MyDet As TopoMeasurementSetDetectionPath = TopoMeasurementSetDetectionPath.ReturnItemFromMatch(TDET, T.Tag, a.Tag)
                    ' The first time a (group, set) pair is drawn, an entry is created. Later
                    ' redraws reuse it and keep its selection state.
                    If MyDet Is Nothing Then '' first detection
                        '*********************
                        MyDet = New TopoMeasurementSetDetectionPath With {
                            .TAG_GROUP = T.Tag,
                            .TAG_SET = a.Tag,
                            .QuickName = a.Name
                        }
                        TDET.Add(MyDet)
                        '*********************
                    End If
                    ' The path is replaced before drawing so the hit area follows the current
                    ' view.
                    MyDet.DetectPath.GRP = New GraphicsPath
                    '*************************************************************************
                    '*************************************************************************
                    '*************************************************************************
                    DrawPlanPentagonNoFill(g, Color.FromArgb(a.MyColor), Color.OrangeRed, MyG, MyI, X, Y, MyDet.DetectPath.GRP, MyG.ScaleX, True, a.Name, 0, DisplText)
                    ' Errors in the displacement part are caught per point, as in the
                    ' non-detection variant. The marker and its detection path are already in
                    ' place by then.
                    Try
                        Dim M As DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint = a.GetLastMeasurementBeforeTime(MyDate)
                        If M IsNot Nothing Then
                            Dim xAR As Double = 0
                            Dim Z1 As Double
                            ' Same TYPE_GRAPH choices as the non-detection variant: 102 for X, 103
                            ' for Y, 4 or 104 for horizontal magnitude and angle.
                            Select Case TYPE_GRAPH
                                Case 102
                                    Z1 = M.Displacement.x * ConvLD
                                Case 103
                                    Z1 = M.Displacement.y * ConvLD
                                Case 4, 104
                                    Z1 = Math.Sqrt(M.Displacement.y ^ 2 + M.Displacement.x ^ 2) * ConvLD
                                    xAR = Mod_Math.FindAnglefromX(M.Displacement.x, M.Displacement.y, 0, 0)
                            End Select
                            ' The arrow length is the converted value times SCALER. The label
                            ' shows the converted value rounded to 2 decimals.
                            Dim Z As Double = Z1 * SCALER
                            Call Draw_Arrow_From(g, SIZE, X, Y, Z, xAR, Math.Round(Z1, 2), OptShowVal, Pens.Red, MyF)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End Sub
        '*************************************************************************
        '*************************************************************************
        '*************************************************************************

        Public Shared Sub PassLongLatToTopo(ByRef TL As List(Of DeepEx2.Monitoring.TopoMonitoring), ByRef m As MOD_MapReferences.MapReference, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Applies the single-group overload to every group. TL must not be Nothing.
            For Each x In TL
                PassLongLatToTopo(x, m, MyI)
            Next
        End Sub

        ''' <summary>
        ''' Writes Latitude and Longitude on each measurement set from its world position, relative
        ''' to the map reference point.
        ''' </summary>
        Public Shared Sub PassLongLatToTopo(ByRef T As DeepEx2.Monitoring.TopoMonitoring, ByRef m As MOD_MapReferences.MapReference, ByRef MyI As MODprojectInfo.ProjectInformation)
            For Each a In T.Measurements
                ' Uses the initial position, so the stored coordinates do not move with later
                ' readings.
                Dim Ploc As sVector3 = T.GeoRef.TransformLocalCoordsToWorld(a.InitialPosition)
                ' World Y is the northward offset, turned into a latitude difference and added to
                ' the reference latitude.
                a.Latitude = m.RefLatitude + MOD_MapReferences.MapReference.DistanceToLatitude(Ploc.y, MyI)
                ' World X is turned into a longitude difference at the reference latitude, then
                ' multiplied by 1.27 before being added.
                a.Longitude = m.RefLongitude + MOD_MapReferences.MapReference.DistanceToLongitudeDifferenceDegrees(m.RefLatitude, Ploc.x, MyI) * 1.27
            Next
        End Sub

        ''' <summary>
        ''' Draws connector points and keeps MyDetect index-aligned with TopoContain.Items, so index
        ''' j in MyDetect belongs to item j.
        ''' </summary>
        Public Shared Sub DrawTopoConnectors(ByRef tc As MOD_TopoPointConnector.TopoPointConnectorDS, ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyDetect As List(Of MOD_NewDrawingFunctions.DetectionPath))

            ' No items: the detection list is emptied, if it still has entries, and nothing is
            ' drawn.
            If tc.TopoContain.Items.Count = 0 Then
                If MyDetect.Count <> tc.TopoContain.Items.Count Then
                    MyDetect.Clear()
                End If
                Return
            Else
                ' A count mismatch rebuilds the list. Example: 3 items and 2 paths leave 3 new,
                ' unselected entries. When counts match, entries and their selection are kept.
                If MyDetect.Count <> tc.TopoContain.Items.Count Then
                    MyDetect.Clear()
                    For Each x In tc.TopoContain.Items
                        MyDetect.Add(New MOD_NewDrawingFunctions.DetectionPath)
                    Next
                End If

            End If

            ' j follows the For Each position so each item writes into its matching slot.
            Dim j As Integer = -1
            For Each a In tc.TopoContain.Items
                j += 1
                ' Fills a Nothing slot in place, so the index alignment is preserved.
                If MyDetect(j) Is Nothing Then
                    MyDetect(j) = New MOD_NewDrawingFunctions.DetectionPath
                End If
                Dim BackColor As Color = Color.FromArgb(tc.BackColor)
                ' Each redraw replaces the path, so the hit area follows the current view.
                MyDetect(j).GRP = New GraphicsPath
                DrawTopoConnector2D(a, g, Xo, Yo, MyG, MyI, BackColor, MyDetect(j).GRP)
            Next
        End Sub

        ''' <summary>
        ''' Draws one connector point in a section view. Screen Y comes from the connector's z, so
        ''' Ymax is an elevation here.
        ''' </summary>
        Public Shared Sub DrawTopoConnector2D(ByRef tc As MOD_AlertHistory.TopoPointConnector, ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef BackColor As Color, ByRef GRP As GraphicsPath)
            ' Same mapping as the plan view, but kept as Double. It is converted to Integer when
            ' passed to the pentagon routine.
            Dim X As Double = Xo + (tc.x - MyG.Xmin) * MyG.ScaleX
            Dim Y As Double = Yo + (MyG.Ymax - tc.z) * MyG.ScaleY
            ' Fixed PlanDrawScale 2, black outline and label, no rotation, and no minimum size.
            ' The fill colour comes from the connector container.
            DrawPlanPentagonNoFill(g, BackColor, Color.Black, MyG, MyI, X, Y, GRP, 2, True, tc.Name, 0, 0)
        End Sub

        ''' <summary>
        ''' Draws displacement arrows for every connector in the container. The container itself is
        ''' passed on so each arrow can use its direction settings.
        ''' </summary>
        Public Shared Sub DrawTopoConnectorDSdisplacements(ByRef tc As DEEPEX2014.MOD_TopoPointConnector.TopoPointConnectorDS, ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyS As MOD_InclinoViewer.Saite, ByRef MyDate As Date, ByRef ScaleDX As Double, ByRef ResList As List(Of Integer), ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' Without a site there is nothing to look up the monitoring data in.
            If MyS Is Nothing Then Return
            If tc.TopoContain.Items.Count = 0 Then Return

            Dim j As Integer = -1
            For Each a In tc.TopoContain.Items
                j += 1
                ' Each connector is handled on its own. A connector whose data cannot be found is
                ' skipped inside the call.
                Call TopoMonitoringDrawing.DrawTopoConnectorDisplacements(a, g, Xo, Yo, MyG, MyI, MyS, MyDate, ScaleDX, ResList, DS, tc)
            Next

        End Sub

        ''' <summary>
        ''' Looks up the connector's group and measurement set by tag in the site. It then draws one
        ''' arrow per entry in ResList, using the last reading before MyDate.
        ''' </summary>
        Public Shared Sub DrawTopoConnectorDisplacements(ByRef tc As MOD_AlertHistory.TopoPointConnector, ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyS As MOD_InclinoViewer.Saite, ByRef MyDate As Date, ByRef ScaleDX As Double, ByRef ResList As List(Of Integer), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tpds As MOD_TopoPointConnector.TopoPointConnectorDS)

            ' Any missing link (site, group, set or reading) ends the method without drawing.
            If MyS Is Nothing Then Return
            Dim T As DeepEx2.Monitoring.TopoMonitoring = MyS.ReturnTopoMonitoringGroupFromTag(tc.Tag_Monitoring)
            If T Is Nothing Then Return
            Dim S As DeepEx2.Monitoring.TopoMeasurementSet = MyS.ReturnTopoMeasurementFromTag(tc.Tag_MeasurementSet, T.Measurements)
            If S Is Nothing Then Return
            ' Readings taken after MyDate are ignored, so the arrows show the state at that date.
            Dim M As DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint = S.GetLastMeasurementBeforeTime(MyDate)
            '*************************************************************************
            '*************************************************************************
            '*************************************************************************
            If M Is Nothing Then Return
            '*************************************************************************
            '*************************************************************************
            '*************************************************************************
            Dim X As Double = Xo + (tc.x - MyG.Xmin) * MyG.ScaleX
            ' Section mapping: horizontal from x and vertical from z, the same as
            ' DrawTopoConnector2D, so arrows start at the marker centre.
            Dim Y As Double = Yo + (MyG.Ymax - tc.z) * MyG.ScaleY
            ' By default the displacement is multiplied by 12, labelled " in" and rounded to 3
            ' decimals. MyL caps every arrow at 200 pixels.
            Dim Z_XY As Double = 12
            Dim IntPoints As Integer = 3
            Dim MyL As Double = 200
            Dim TxMeas As String = " in"

            ' UnitSystem above 1 switches to a factor of 1000, one decimal and " mm" labels.
            ' Example: 0.0123 becomes 12.3 mm.
            If DS.ProjectInfo.UnitSystem > 1 Then
                Z_XY = 1000
                IntPoints = 1
                TxMeas = " mm"
            End If

            ' Each entry in ResList adds one arrow. Unknown values draw nothing, and a repeated
            ' value draws its arrow twice.
            For Each Res In ResList
                Dim R1 As Double = 0
                Dim AX As Double = 0
                ' Cases 1, 4, 5 and 6 draw in red or dark red, case 2 in dark green and case 3 in
                ' dark red. Each is skipped when its value is exactly zero.
                Select Case Res
                    Case 1
                        ' The section direction comes from the design section angle, in degrees
                        ' converted to radians.
                        Dim Theta As Double = Mod_Math.RAD(DS.AngleFromY)
                        ' DirectionType 1 overrides the section angle with the container's own
                        ' Direction, measured as 90 minus Direction.
                        If tpds.DirectionType = 1 Then
                            Theta = Mod_Math.RAD(90 - tpds.Direction)
                        End If

                        ' A line through the origin along the section direction. The displacement
                        ' is projected onto it to get its component in the section.
                        Dim myL1 As New slineType(0, 0, Math.Cos(Theta), Math.Sin(Theta), "0", "ByLayer")
                        Dim myv As New sVertexType(M.Displacement.x, M.Displacement.y, M.Displacement.z) ' {X, Y, Z}
                        ' The projected vertex is then turned by Theta, and its x is read as the
                        ' signed value along the section.
                        Dim mypr As sVertexType = myv.projectOnLine(myL1)
                        mypr.rotateRad(Theta)
                        ' Example: mypr.x=0.01 with factor 1000 gives R1=10. ScaleDX=5 then gives
                        ' a 50-pixel arrow labelled "10 mm".
                        R1 = mypr.x * Z_XY
                        AX = 0
                        ' Arrows point right for positive values and left for negative ones. The
                        ' length is always taken as an absolute value.
                        If R1 < 0 Then AX = Math.PI
                        If R1 <> 0 Then
                            ' The arrow length is capped at MyL. Example: ScaleDX*R1 = 300 draws
                            ' 200 pixels, but the label still shows the full value.
                            Dim level = System.Math.Min(Math.Abs(ScaleDX * R1), MyL)
                            Call Draw_Arrow_From(g, 5, X, Y, Math.Abs(level), AX, (Math.Round(R1, IntPoints) & TxMeas), True, Pens.Red, MOD_DrawDeepEX2D.MyFontMedium)
                        End If

                    ' Case 2 shows the full 3D magnitude. Its direction comes from the projected
                    ' vector's x and z, so the arrow can tilt in the section plane.
                    Case 2
                        ' Example: displacement (0.003, 0.004, 0) with factor 1000 gives 5.
                        R1 = Math.Sqrt(M.Displacement.x ^ 2 + M.Displacement.y ^ 2 + M.Displacement.z ^ 2) * Z_XY
                        Dim Theta As Double = Mod_Math.RAD(DS.AngleFromY)
                        If tpds.DirectionType = 1 Then
                            Theta = Mod_Math.RAD(90 - tpds.Direction)
                        End If

                        Dim myL1 As New slineType(0, 0, Math.Cos(Theta), Math.Sin(Theta), "0", "ByLayer")
                        Dim myv As New sVertexType(M.Displacement.x, M.Displacement.y, M.Displacement.z) ' {X, Y, Z}
                        Dim mypr As sVertexType = myv.projectOnLine(myL1)
                        mypr.rotateRad(Theta)

                        ' The angle is measured from the section's horizontal axis using the
                        ' projected x and the z component.
                        AX = Mod_Math.FindAnglefromX(mypr.x, mypr.z, 0, 0)
                        If R1 <> 0 Then
                            Dim level = System.Math.Min(ScaleDX * R1, MyL)
                            Call Draw_Arrow_From(g, 5, X, Y, Math.Abs(level), AX, (Math.Round(R1, IntPoints) & TxMeas), True, Pens.DarkGreen, MOD_DrawDeepEX2D.MyFontMedium)
                        End If

                    ' Case 3 shows the plan-view magnitude and ignores z. Its left or right
                    ' direction comes from the sign along the section.
                    Case 3
                        ' Always zero or positive, so only AX carries the sign.
                        R1 = Math.Sqrt(M.Displacement.x ^ 2 + M.Displacement.y ^ 2) * Z_XY
                        Dim Theta As Double = Mod_Math.RAD(DS.AngleFromY)
                        If tpds.DirectionType = 1 Then
                            Theta = Mod_Math.RAD(90 - tpds.Direction)
                        End If

                        Dim myL1 As New slineType(0, 0, Math.Cos(Theta), Math.Sin(Theta), "0", "ByLayer")
                        Dim myv As New sVertexType(M.Displacement.x, M.Displacement.y, M.Displacement.z) ' {X, Y, Z}
                        Dim mypr As sVertexType = myv.projectOnLine(myL1)
                        mypr.rotateRad(Theta)

                        AX = 0
                        ' A negative projection flips the arrow to point left while the label
                        ' stays positive.
                        If mypr.x < 0 Then AX = Math.PI
                        If R1 <> 0 Then
                            Dim level = System.Math.Min(ScaleDX * R1, MyL)
                            Call Draw_Arrow_From(g, 5, X, Y, Math.Abs(level), AX, (Math.Round(R1, IntPoints) & TxMeas), True, Pens.DarkRed, MOD_DrawDeepEX2D.MyFontMedium)
                        End If

                    ' Case 4 draws the vertical component only: up for positive z, down otherwise.
                    Case 4
                        R1 = M.Displacement.z * Z_XY
                        ' Angles are in radians, with down as the default. R1=0 draws nothing, so
                        ' the default only matters for negative z.
                        AX = -Math.PI / 2
                        If M.Displacement.z > 0 Then AX = Math.PI / 2

                        If R1 <> 0 Then
                            Dim level = System.Math.Min(Math.Abs(ScaleDX * R1), MyL)
                            Call Draw_Arrow_From(g, 5, X, Y, Math.Abs(level), AX, (Math.Round(R1, IntPoints) & TxMeas), True, Pens.Red, MOD_DrawDeepEX2D.MyFontMedium)
                        End If

                    ' Case 5 labels the raw X component, which can be negative, while the arrow
                    ' direction follows the projected sign.
                    Case 5
                        ' The label keeps the sign of X. The arrow length uses its absolute value.
                        R1 = M.Displacement.x * Z_XY
                        Dim Theta As Double = Mod_Math.RAD(DS.AngleFromY)

                        If tpds.DirectionType = 1 Then
                            Theta = Mod_Math.RAD(90 - tpds.Direction)
                        End If

                        Dim myL1 As New slineType(0, 0, Math.Cos(Theta), Math.Sin(Theta), "0", "ByLayer")
                        Dim myv As New sVertexType(M.Displacement.x, M.Displacement.y, M.Displacement.z) ' {X, Y, Z}
                        Dim mypr As sVertexType = myv.projectOnLine(myL1)
                        mypr.rotateRad(Theta)

                        AX = 0
                        If mypr.x < 0 Then AX = Math.PI
                        If R1 <> 0 Then
                            Dim level = System.Math.Min(Math.Abs(ScaleDX * R1), MyL)
                            Call Draw_Arrow_From(g, 5, X, Y, Math.Abs(level), AX, (Math.Round(R1, IntPoints) & TxMeas), True, Pens.DarkRed, MOD_DrawDeepEX2D.MyFontMedium)
                        End If

                    ' Case 6 works like case 5 but labels the raw Y component.
                    Case 6

                        ' The Y component in label units. It is signed like case 5.
                        R1 = M.Displacement.y * Z_XY

                        Dim Theta As Double = Mod_Math.RAD(DS.AngleFromY)

                        If tpds.DirectionType = 1 Then
                            Theta = Mod_Math.RAD(90 - tpds.Direction)
                        End If

                        Dim myL1 As New slineType(0, 0, Math.Cos(Theta), Math.Sin(Theta), "0", "ByLayer")
                        Dim myv As New sVertexType(M.Displacement.x, M.Displacement.y, M.Displacement.z) ' {X, Y, Z}
                        Dim mypr As sVertexType = myv.projectOnLine(myL1)
                        mypr.rotateRad(Theta)

                        AX = 0
                        If mypr.x < 0 Then AX = Math.PI
                        If R1 <> 0 Then
                            Dim level = System.Math.Min(Math.Abs(ScaleDX * R1), MyL)
                            Call Draw_Arrow_From(g, 5, X, Y, Math.Abs(level), AX, (Math.Round(R1, IntPoints) & TxMeas), True, Pens.DarkRed, MOD_DrawDeepEX2D.MyFontMedium)
                        End If

                End Select
            Next

        End Sub
        ''' <summary>
        ''' Finds the largest 3D displacement magnitude over every group and measurement at MyDate,
        ''' in label units, and stores it in the shared MaxDX.
        ''' </summary>
        Public Shared Sub SetMaxDisplacementAtDate(ByRef MyS As MOD_InclinoViewer.Saite, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyDate As Date)
            ' The floor is reset first. A call with no site or no readings leaves MaxDX at 1, or
            ' at 20 when UnitSystem is above 1.
            MaxDX = 1
            Dim Z_XY As Double = 12
            ' Same unit split as DrawTopoConnectorDisplacements: a factor of 12 by default and
            ' 1000 when UnitSystem is above 1.
            If MyI.UnitSystem > 1 Then
                MaxDX = 20
                Z_XY = 1000
            End If
            ' The return comes after the reset, so MaxDX never keeps a value from an earlier site.
            If MyS Is Nothing Then Return
            Dim mymax As Double

            ' An error while scanning skips the final update below, so MaxDX stays at its floor.
            Try
                For Each T In MyS.TopoMonitoringGroups
                    For Each a In T.Measurements
                        Dim L As DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint = a.GetLastMeasurementBeforeTime(MyDate)
                        If L IsNot Nothing Then
                            ' mymax starts at 0 and only grows. Measurements with no reading
                            ' before MyDate add nothing.
                            mymax = Math.Max(Math.Sqrt(L.Displacement.x ^ 2 + L.Displacement.y ^ 2 + L.Displacement.z ^ 2), mymax)
                        End If
                    Next
                Next
                ' Example: a largest magnitude of 0.03 with factor 1000 gives 30, so MaxDX becomes
                ' 30. A value of 0.005 gives 5, below the floor of 20.
                MaxDX = Math.Max(MaxDX, mymax * Z_XY)
            Catch ex As Exception

            End Try

        End Sub
    End Class
    ''' <summary>
    ''' Links one measurement set, identified by group tag and set tag, to the screen outline last
    ''' drawn for it. This lets clicks on a plan be traced back to data.
    ''' </summary>
    Public Class TopoMeasurementSetDetectionPath
        ''' <summary>
        ''' Created with the entry. Its GRP is replaced on every draw, and its IsSelected is set by
        ''' DetectedList.
        ''' </summary>
        Public DetectPath As New MOD_NewDrawingFunctions.DetectionPath
        ''' <summary>
        ''' Matched against a TopoMonitoring group's Tag by ClearTopoDetections and
        ''' ReturnItemFromMatch.
        ''' </summary>
        Public TAG_GROUP As String
        ''' <summary>
        ''' Matched against a measurement set's Tag inside that group.
        ''' </summary>
        Public TAG_SET As String
        Public SITE_ID As String
        Public QuickName As String

        ''' <summary>
        ''' Linear search that returns the first entry matching both tags. It returns Nothing for a
        ''' Nothing list, an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnItemFromMatch(ByRef L As List(Of TopoMeasurementSetDetectionPath), ByRef TAG_GROUP_TO_MATCH As String, ByRef TAG_SET_TO_MATCH As String) As TopoMeasurementSetDetectionPath
            ' These early returns let draw routines pass an unset list and simply get "first
            ' detection" behaviour.
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            ' Both tags must match. Entries are only added when no match exists, so at most one
            ' entry normally exists per pair.
            For Each x In L
                If x.TAG_GROUP = TAG_GROUP_TO_MATCH Then
                    If x.TAG_SET = TAG_SET_TO_MATCH Then
                        Return x
                    End If
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Draws a 4-pixel light blue outline over every entry whose DetectPath is selected, on top
        ''' of the markers already drawn.
        ''' </summary>
        Public Shared Sub DrawDetectedSensors(ByRef L As List(Of TopoMeasurementSetDetectionPath), ByRef g As Graphics)
            ' Any error is skipped, for example an entry whose path was never drawn, and the loop
            ' moves on to the next entry.
            On Error Resume Next
            If L Is Nothing Then Return
            ' The pen is disposed after the loop.
            Dim MyPen As New Pen(Color.LightBlue, 4)
            For Each a In L
                If a.DetectPath IsNot Nothing Then
                    ' Only entries that DetectedList marked in the last hit-test are highlighted.
                    If a.DetectPath.IsSelected Then
                        g.DrawPath(MyPen, a.DetectPath.GRP)
                    End If
                End If
            Next
            MyPen.Dispose()
        End Sub

        ''' <summary>
        ''' Hit-tests the point (MyX, MyY) against every entry, updates each IsSelected flag, and
        ''' returns the indices of entries that were hit.
        ''' </summary>
        Public Shared Function DetectedList(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of TopoMeasurementSetDetectionPath)) As List(Of Integer)
            Dim OutputL As New List(Of Integer)
            If L IsNot Nothing Then
                ' An empty or Nothing list returns an empty list, not Nothing.
                Dim TopovertexMax As Integer = L.Count - 1
                If TopovertexMax >= 0 Then
                    For i = 0 To TopovertexMax
                        ' Every entry is updated, so entries that are no longer hit lose their
                        ' earlier selection.
                        If L(i).DetectPath.IsDetected(MyX, MyY) Then
                            L(i).DetectPath.IsSelected = True
                            ' Indices refer to L as it is now. Example: hits on entries 0 and 2 of
                            ' three return {0, 2}, and these indices go stale if
                            ' ClearTopoDetections later removes entries.
                            OutputL.Add(i)
                        Else
                            L(i).DetectPath.IsSelected = False
                        End If
                    Next
                End If
            End If
            Return OutputL
        End Function

    End Class

End Module
End Namespace
