' Draws a pile's load-versus-settlement (P-y) chart for one stage onto a Graphics surface, and
' supplies helpers for the chart's widths, its settlement axis limit and reaction extremes. Each
' drawing routine runs in the same order. It picks the settlement axis depth and takes the load
' axis limit from the largest relevant capacity, load, load-test or response value. It rounds that
' limit to grid steps, configures a local GraphSetting and draws both axes. It then overlays the
' load-test curve, the settlement-criteria curves with their ultimate markers, the design-capacity
' marker and the computed response. The routines share the pile's MyRes results and the
' module-level PileSettlementCriteria list, which is indexed in step with the criteria curves.
Imports DEEPEX2014.MOD_PileClass.Pile

Namespace DEEPEX2014
Partial Module MOD_PileClass

    Partial Public Class Pile

#Region "Settlement with P-Y results"

        ''' <summary>
        ''' Draws the chart beside the pile on the main section view. It is placed from the
        ''' section's right edge and the pile-top depth, so it uses the section scales MyGS and
        ''' SCLy. MyHeight is ByRef, and the caller receives the pile length in pixels assigned
        ''' further down.
        ''' </summary>
        Public Sub DrawSettlementPY_Graph(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, MyInfo As MODprojectInfo.ProjectInformation,
                                 ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Drawing.Font,
                                 ByRef MyFont As Drawing.Font, ByRef MyWidth As Integer,
                                 ByRef MyGS As MODgraphs.GraphSetting, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyHeight As Integer, ByVal AddYtitle As Integer)

            ' Any runtime error jumps to L0, which simply ends the sub, so whatever was already
            ' drawn stays on the surface and no error reaches the caller.
            On Error GoTo L0

            Dim Xmax As Double, Xmin As Double, YT As Integer
            Dim XTitle As String
            Dim MyP As Double
            Dim S As Double, SU As Double
            Dim XTICK As Double
            Dim SF As Double
            Dim MyB As MODgraphs.GraphSetting
            Dim Ysf As Double
            Dim XF As Integer
            Dim YT2 As Integer, Ypot As Integer
            Dim X3 As Integer


            Ysf = DS.Stages(MyN).HelicalSettings.Settlement_Ymax

            ' SettlementPY_ReturnYmax starts from this same stage setting and only grows, so the
            ' Min leaves the stage setting as the settlement axis depth.
            Ysf = Math.Min(SettlementPY_ReturnYmax(MyN, DS), Ysf)

            XTitle = "Compression P"

            ' Cap of 1.25 times the peak response load. For example, a response peaking at 200
            ' caps the capacity-based limit at 250.
            MyP = 1.25 * Array_FindMax(MyRes.PYresponse(MyN).P)

            S = Array_FindMax(MyRes.PYresponse(MyN).P)

            ' The sign of the applied load picks the branch, and a load of exactly zero is treated
            ' as compression.
            If MyRes.Fx(MyN) >= 0 Then 'COMPRESSION POSITIVE

                ' For example, with a depth-capacity peak of 300 and PultGEO of 280, SU becomes
                ' 300. The cap then cuts it to 250, and the ultimate curve (flags 41 and 28) or
                ' the applied load can raise it again.
                SU = Array_FindMax(MyRes.FdepthCOMP)

                SU = Math.Max(SU, MyRes.PultGEO(MyN))

                'Adjust the pile compression capacity
                SU = Math.Min(SU, MyP)

                If DrawMyResults(41) And DrawMyResults(28) Then SU = Math.Max(SU, Array_FindMax(MyRes.FdepthCOMP_ULT))

                SU = Math.Max(SU, MyRes.Fx(MyN))

            Else ' TENSION NEGATIVE
                XTitle = "Tension T"
                SU = Array_FindMax(MyRes.FdepthTEN)

                SU = Math.Min(SU, MyP)

                SU = Math.Max(SU, Math.Abs(MyRes.Fx(MyN)))
            End If

            ' A negative index means no load test is attached. The upper bound is checked before
            ' the record is read.
            If DS.Staging(0).LoadTestIndex >= 0 Then
                If DS.Staging(0).LoadTestIndex < Project3D.LoadTestRecords.Count Then
                    Dim Pmax = Array_FindMax(Project3D.LoadTestRecords(DS.Staging(0).LoadTestIndex).PY.P)
                    SU = Math.Max(SU, Pmax)
                End If
            End If
            ' Whatever the cap did, the axis always reaches the peak of the response curve drawn
            ' last.
            SU = Math.Max(SU, Array_FindMax(MyRes.PYresponse(MyN).P))

            ' The structural allowable and ultimate values widen the axis only when their vertical
            ' lines will be drawn below, under the same flags 37 and 38.
            If DrawMyResults(37) Then SU = Math.Max(SU, Math.Abs(MyRes.PallSTR(MyN)))
            If DrawMyResults(38) Then SU = Math.Max(SU, Math.Abs(MyRes.PultSTR(MyN)))

            Xmax = SU
            Xmin = 0

            MyB.Xmax = SU
            MyB.Xmin = 0
            MyB.MajorGridX = 10
            MyB.MinorGridX = 5
            ' Unit system 1 gets 10/5 load steps, and any higher system gets 50/10. In the higher
            ' systems the converted major Y step is overwritten by the fixed 0.5 and 1 assigned at
            ' the end of the case.
            Select Case MyInfo.UnitSystem

                Case 1
                    XTICK = 0
                    MyB.MajorGridX = 10
                    MyB.MinorGridX = 5
                    MyB.MinorGridY = 0.25
                    MyB.MajorGridY = 1.0
                Case Is >= 2
                    XTICK = 0
                    MyB.MajorGridX = 50
                    MyB.MinorGridX = 10
                    Dim Conv_FACTOR = UnitConvert(1).Dx / UnitConvert(MyInfo.UnitSystem - 1).Dx ' Conversion factor from TSF to inserted units

                    MyB.MajorGridY = 2.5 * Conv_FACTOR
                    MyB.UseMinorGridY = If((0.5 * Conv_FACTOR) = 0, False, True)

                    MyB.MinorGridY = 0.5
                    MyB.MajorGridY = 1
            End Select

            ' Rounds the limit up to a whole minor step. For example, with SU = 237 and a minor
            ' step of 10, Int(23.7) × 10 = 230 is below 237, so the limit becomes 240.
            MyB.Xmax = Int(Xmax / MyB.MinorGridX) * MyB.MinorGridX
            If MyB.Xmax < Xmax Then MyB.Xmax += MyB.MinorGridX

            ' This larger height feeds the settlement scale SF below, before MyHeight is
            ' reassigned from the pile length.
            MyHeight = CInt(Math.Max(MyHeight, (MyPile.Lfree + MyPile.Lfix) * MyGS.ScaleY))

            ' Doubles both grid steps until no more than five major divisions span the limit, and
            ' rounds Xmax up to the new major step each pass. XTICK starts at 0 and stays 0. For
            ' example, with 240 and a major step of 10, the major step goes 20, 40, 80 and stops
            ' at 240/80 = 3, leaving a minor step of 40. The next line then rounds MyB.Xmax up to
            ' a whole number of major steps.
            If (Xmax - XTICK) / MyB.MajorGridX > 5 Then
                Do While (Xmax - XTICK) / MyB.MajorGridX > 5
                    MyB.MajorGridX *= 2
                    MyB.MinorGridX *= 2
                    If -Int(Math.Abs(XTICK / MyB.MajorGridX)) * MyB.MajorGridX = XTICK Then
                        XTICK = -Int(Math.Abs(XTICK / MyB.MajorGridX)) * MyB.MajorGridX
                    Else
                        XTICK = -Int(Math.Abs(XTICK / MyB.MajorGridX)) * MyB.MajorGridX - MyB.MajorGridX
                    End If

                    If Int(Xmax / MyB.MajorGridX) * MyB.MajorGridX = Xmax Then

                        Xmax = Int(Xmax / MyB.MajorGridX) * MyB.MajorGridX

                    Else
                        Xmax = Int(Xmax / MyB.MajorGridX) * MyB.MajorGridX + MyB.MajorGridX

                    End If
                Loop
            End If

            'Adjust the grid
            MyB.Xmax = Math.Ceiling((MyB.Xmax - MyB.Xmin) / MyB.MajorGridX) * MyB.MajorGridX + MyB.Xmin

            ' New pens are created on every call for axes and grids. All are 1 pixel wide, and the
            ' X and Y grids use opposite gray shades for major and minor lines.
            MyB.XaxisPen = New Drawing.Pen(Drawing.Color.Black)
            MyB.XaxisPen.Width = 1
            MyB.UseAutoScale = False
            MyB.MajorGridPenX = New Drawing.Pen(Drawing.Color.DarkGray)
            MyB.MajorGridPenX.Width = 1
            MyB.MajorGridPenY = New Drawing.Pen(Drawing.Color.LightGray)
            MyB.MajorGridPenY.Width = 1
            MyB.MinorGridPenX = New Drawing.Pen(Drawing.Color.LightGray)
            MyB.MinorGridPenX.Width = 1
            MyB.MinorGridPenY = New Drawing.Pen(Drawing.Color.DarkGray)
            MyB.MinorGridPenY.Width = 1
            MyB.LegendLocate = 3
            MyB.ShowLegend = True
            MyB.TickSizeX = 8
            MyB.TickSizeY = 10

            MyB.UseMajorGridX = True
            MyB.UseMajorGridY = True
            MyB.UseMajorTickX = True
            MyB.UseMajorTickY = True

            MyB.UseMinorGridX = False
            MyB.UseMinorGridY = False
            MyB.UseMinorTickX = True
            MyB.UseMinorTickY = True
            MyB.ReverseY = True
            MyB.Xtitle = XTitle & " (" & MyInfo.UnitF & ")"
            ' Pixels per settlement unit. For example, a 300-pixel height and Ysf = 2 give 150. A
            ' zero Ysf makes this Double division produce infinity rather than raise an error.
            SF = MyHeight / Ysf
            MyB.ScaleY = SF
            MyB.UseAutoScale = False

            MyB.ReverseX = False
            MyB.Ymax = Ysf
            MyB.Ymin = 0
            MyB.CustomLocateZeroX = True

            'Y Title
            MyB.Ytitle = "Settlement (" & MyInfo.UnitD & ")"

            ' The chart's right end sits 30 pixels left of the section's right boundary on screen,
            ' and subtracting MyWidth gives its left edge.
            XF = CInt(Xo + (DS.ProjectInfo.Right - MyGS.Xmin) * MyGS.ScaleX - 30)
            MyHeight = CInt((MyPile.Lfix + MyPile.Lfree) * SCLy)
            XF = XF - MyWidth
            ' The chart origin is vertically level with the pile top, measured from the project
            ' top at the section's vertical scale.
            YT = CInt(Yo + (MyInfo.Top - MyPile.Z) * SCLy)

            'default values
            MyB.CustomLocation.X = XF
            MyB.CustomLocation.Y = YT

            MyB.ReverseY = False

            ' Pixels per load unit, so that the rounded load range fills MyWidth exactly. For
            ' example, a 240 range and a width of 300 give 1.25.
            MyB.ScaleX = MyWidth / (MyB.Xmax - MyB.Xmin)

            ' The load axis is drawn 20 pixels plus AddYtitle above the origin, leaving room for
            ' titles above the plot.
            DrawXAxis(g, XF, YT - 20 - AddYtitle, MyB, MyFontTitle, MyFont)
            DrawYAxis(g, XF, YT, MyB, MyFontTitle, MyFont, 2)
            ' The measured load-test curve is drawn only when flag 36 is on and the stage-0 index
            ' points inside the records.
            If DrawMyResults(36) Then

                If Project3D.LoadTestRecords IsNot Nothing Then

                    X3 = DS.Staging(0).LoadTestIndex
                    If X3 >= 0 And X3 <= Project3D.LoadTestRecords.Count - 1 Then
                        Draw_NewSingleArrayGraph(g, Project3D.LoadTestRecords.Item(X3).PY.P, Project3D.LoadTestRecords.Item(X3).PY.y, 1, MyB,
                                                    DrawResultsSettings(36), MyB.ScaleX, XF, Xo, YT,
                                                    False, "", 0, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)
                        XF = CInt(XF)
                    End If
                End If


            End If

            Dim MyGS2L As MODgraphs.DataSeriesSettings
            ' Without criteria results, control goes straight to the response curve and skips the
            ' criteria and design-capacity markers.
            If MyRes.PYcriteria Is Nothing Then GoTo DrawResponse
            If MyRes.PYcriteria(MyN).PY Is Nothing Then GoTo DrawResponse

            MyGS2L.MarkStyle = 0
            MyGS2L.UseLine = True

            ' PileSettlementCriteria is read by the same index as the criteria curves, so both
            ' lists must stay in the same order. Hidden or inactive criteria are skipped entirely,
            ' including their markers.
            For X3 = 0 To MyRes.PYcriteria(MyN).PY.GetUpperBound(0)

                If PileSettlementCriteria(X3).IsVisible = False Then GoTo NEXTX3

                If PileSettlementCriteria(X3).IsActive = False Then GoTo NEXTX3

                ' Styling is rebuilt from each criterion's colour on every pass, so the marker
                ' settings set by an earlier criterion do not leak into this curve.
                DefaultSingleDataSeriesSettings(MyGS2L, PileSettlementCriteria(X3).MyColor)
                MyGS2L.MarkStyle = 0
                MyGS2L.ForeColor = PileSettlementCriteria(X3).MyColor
                MyGS2L.MyPen.Color = PileSettlementCriteria(X3).MyColor
                MyGS2L.FillSeries = False
                MyGS2L.CustomType = 0

                Draw_NewSingleArrayGraph(g, MyRes.PYcriteria(MyN).PY(X3).P, MyRes.PYcriteria(MyN).PY(X3).y, 1, MyB,
                                               MyGS2L, MyB.ScaleX, XF, Xo, YT,
                                              False, "", 2, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)
                'now draw the point for the soil condition
                XF = CInt(XF)

                ' Only criteria that reached an ultimate load get a marker (style 3, size 5) at
                ' that load and settlement, labelled with the criterion name between line breaks.
                If MyRes.PYcriteria(MyN).HasPult(X3) = True Then

                    MyGS2L.MarkStyle = 3
                    MyGS2L.MarkSize = 5
                    YT2 = CInt(YT + MyB.ScaleY * MyRes.PYcriteria(MyN).yUlt(X3))
                    Dim X4 As String = vbCrLf & PileSettlementCriteria(X3).Name & vbCrLf

                    Draw_NewSingleMarker(g, MyRes.PYcriteria(MyN).Pult(X3), MyRes.PYcriteria(MyN).yUlt(X3), 1, MyB,
                                               MyGS2L, MyB.ScaleX, XF, Xo, YT,
                                              False, MyInfo.UnitF, 0, MyInfo.UnitD, MyB, 2, MyFont, True, X4)
                    XF = CInt(XF)
                End If

NEXTX3:
            Next

            ' A design capacity of zero or less draws no marker. Otherwise the marker reuses
            ' whatever series style the loop left in MyGS2L, such as the last criterion's colour
            ' and marker.
            If MyRes.PYcriteria(MyN).PallGEO <= 0 Then GoTo DrawResponse

            'now draw the allowable pile capacity
            Dim X3X As String = vbCrLf & "      Design capacity"


            'The Y value must be computed based on the Qs, Qp ,,, when the design load is reduced!
            YT2 = CInt(YT + MyB.ScaleY * MyRes.PYcriteria(MyN).yALLGEO)


            Draw_NewSingleMarker(g, MyRes.PYcriteria(MyN).PallGEO, MyRes.PYcriteria(MyN).yALLGEO, 1, MyB,
                                               MyGS2L, MyB.ScaleX, XF, Xo, YT,
                                              False, MyInfo.UnitF, 0, MyInfo.UnitD, MyB, 2, MyFont, True, X3X)
            XF = CInt(XF)


' The response curve is drawn after every overlay, so it lies on top of them. Both skips from the
' criteria section land here.
DrawResponse:

            'draw the pile response
            Draw_NewSingleArrayGraph(g, MyRes.PYresponse(MyN).P, MyRes.PYresponse(MyN).y, 1, MyB,
                                               DrawResultsSettings(24), MyB.ScaleX, XF, Xo, YT,
                                              False, "", 2, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)

            XF = CInt(XF)

            ' Screen Y offset from the origin by the full settlement range. It is passed with the
            ' chart geometry to PileResultsTracking.SetFromDY so the drawn reaction data can be
            ' located later.
            Ypot = CInt(YT - (MyB.ScaleY * MyB.Ymax))

            'record the reaction data
            PileResultsTracking.SetFromDY(MyN, Me, MyB, XF, Xo, Ypot, MyB)
            XF = CInt(XF)

            ' Two-point arrays for vertical capacity lines. Sy(0) stays 0 and Sy(1) takes the last
            ' response settlement, so each line runs from zero settlement to the end of the
            ' response curve at a constant load.
            Dim Sx(1) As Double, Sy(1) As Double

            'draw the allowable pile capacity
            If DrawMyResults(37) Then
                Sx(0) = Math.Abs(MyRes.PallSTR(MyN))
                Sx(1) = Sx(0)
                Sy(1) = MyRes.PYresponse(MyN).y(MyRes.PYresponse(MyN).y.GetUpperBound(0))
                Draw_NewSingleArrayGraph(g, Sx, Sy, 1, MyB,
                                               DrawResultsSettings(37), MyB.ScaleX, XF, Xo, YT,
                                              False, "", 0, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)
                XF = CInt(XF)

            End If

            If DrawMyResults(38) Then
                Sx(0) = Math.Abs(MyRes.PultSTR(MyN))
                Sx(1) = Sx(0)
                Sy(1) = MyRes.PYresponse(MyN).y(MyRes.PYresponse(MyN).y.GetUpperBound(0))
                Draw_NewSingleArrayGraph(g, Sx, Sy, 1, MyB,
                                               DrawResultsSettings(38), MyB.ScaleX, XF, Xo, YT,
                                              False, "", 0, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)
                XF = CInt(XF)
            End If

            Exit Sub
L0:

        End Sub

        ''' <summary>
        ''' Draws the same chart as a standalone plot whose origin is (Xo, Yo), with MyWidth and
        ''' MyHeight treated as the far pixel edges. Compared with the section version, the load
        ''' axis has no 1.25 cap and uses PultGEOtension for tension. The settlement depth can grow
        ''' past the stage setting, the load test ignores flag 36, and no structural lines or result
        ''' tracking are drawn.
        ''' </summary>
        Public Sub DrawSettlementPY_GraphOnly(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, MyInfo As MODprojectInfo.ProjectInformation,
                                  ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Drawing.Font,
                                 ByRef MyFont As Drawing.Font, ByRef MyWidth As Integer, ByRef MyHeight As Integer,
                                 ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal AddYtitle As Integer)


            On Error GoTo L0

            Dim Xmax As Double, Xmin As Double, YT As Integer
            Dim MyP As Double
            Dim S As Double, SU As Double
            Dim XTICK As Double
            Dim SF As Double
            Dim MyB As MODgraphs.GraphSetting
            Dim Ysf As Double
            Dim XF As Integer
            Dim YT2 As Integer
            Dim X3 As Integer


            Ysf = DS.Stages(MyN).HelicalSettings.Settlement_Ymax

            ' The settlement axis is the larger of the stage setting and every criterion curve's
            ' second settlement value, so all criteria fit on the chart.
            Ysf = SettlementPY_ReturnYmax(MyN, DS)

            MyP = Array_FindMax(MyRes.PYresponse(MyN).P)


            S = Array_FindMax(MyRes.PYresponse(MyN).P)

            If MyRes.Fx(MyN) >= 0 Then 'COMPRESSION POSITIVE

                SU = Array_FindMax(MyRes.FdepthCOMP)

                SU = Math.Max(SU, MyRes.PultGEO(MyN))


                SU = Math.Max(SU, MyRes.Fx(MyN))

            Else ' TENSION NEGATIVE

                SU = Array_FindMax(MyRes.FdepthTEN)

                SU = Math.Max(SU, MyRes.PultGEOtension(MyN))

                SU = Math.Max(SU, Math.Abs(MyRes.Fx(MyN)))
            End If

            ' AndAlso stops a negative index before the upper-bound test and the record lookup.
            If DS.Staging(0).LoadTestIndex >= 0 AndAlso DS.Staging(0).LoadTestIndex < Project3D.LoadTestRecords.Count Then
                Dim Pmax = Array_FindMax(Project3D.LoadTestRecords(DS.Staging(0).LoadTestIndex).PY.P)
                SU = Math.Max(SU, Pmax)
            End If

            Xmax = SU
            Xmin = 0


            MyB.Xmax = SU
            MyB.Xmin = 0
            MyB.MajorGridX = 10
            MyB.MinorGridX = 5
            ' Unlike the section chart, the higher unit systems keep the converted major Y step of
            ' 2.5 times the factor here.
            Select Case MyInfo.UnitSystem

                Case 1
                    XTICK = 0
                    MyB.MajorGridX = 10
                    MyB.MinorGridX = 5
                    MyB.MinorGridY = 0.25
                    MyB.MajorGridY = 1.0
                Case Is >= 2
                    XTICK = 0
                    MyB.MajorGridX = 50
                    MyB.MinorGridX = 10
                    Dim Conv_FACTOR = UnitConvert(1).Dx / UnitConvert(MyInfo.UnitSystem - 1).Dx ' Conversion factor from TSF to inserted units

                    MyB.MajorGridY = 2.5 * Conv_FACTOR
                    MyB.UseMinorGridY = If((0.5 * Conv_FACTOR) = 0, False, True)

            End Select

            MyB.Xmax = Int(Xmax / MyB.MinorGridX) * MyB.MinorGridX
            If MyB.Xmax < Xmax Then MyB.Xmax += MyB.MinorGridX

            If (Xmax - XTICK) / MyB.MajorGridX > 5 Then
                Do While (Xmax - XTICK) / MyB.MajorGridX > 5
                    MyB.MajorGridX *= 2
                    MyB.MinorGridX *= 2
                    If -Int(Math.Abs(XTICK / MyB.MajorGridX)) * MyB.MajorGridX = XTICK Then
                        XTICK = -Int(Math.Abs(XTICK / MyB.MajorGridX)) * MyB.MajorGridX
                    Else
                        XTICK = -Int(Math.Abs(XTICK / MyB.MajorGridX)) * MyB.MajorGridX - MyB.MajorGridX
                    End If

                    If Int(Xmax / MyB.MajorGridX) * MyB.MajorGridX = Xmax Then

                        Xmax = Int(Xmax / MyB.MajorGridX) * MyB.MajorGridX

                    Else
                        Xmax = Int(Xmax / MyB.MajorGridX) * MyB.MajorGridX + MyB.MajorGridX

                    End If
                Loop
            End If

            MyB.XaxisPen = New Drawing.Pen(Drawing.Color.Black)
            MyB.XaxisPen.Width = 1
            MyB.UseAutoScale = False
            MyB.MajorGridPenX = New Drawing.Pen(Drawing.Color.DarkGray)
            MyB.MajorGridPenX.Width = 1
            MyB.MajorGridPenY = New Drawing.Pen(Drawing.Color.LightGray)
            MyB.MajorGridPenY.Width = 1
            MyB.MinorGridPenX = New Drawing.Pen(Drawing.Color.LightGray)
            MyB.MinorGridPenX.Width = 1
            MyB.MinorGridPenY = New Drawing.Pen(Drawing.Color.DarkGray)
            MyB.MinorGridPenY.Width = 1
            MyB.LegendLocate = 3
            MyB.ShowLegend = True
            MyB.TickSizeX = 8
            MyB.TickSizeY = 10

            MyB.UseMajorGridX = True
            MyB.UseMajorGridY = True
            MyB.UseMajorTickX = True
            MyB.UseMajorTickY = True

            MyB.UseMinorGridX = False
            MyB.UseMinorGridY = False
            MyB.UseMinorTickX = True
            MyB.UseMinorTickY = False
            MyB.ReverseY = True


            ' The axis title follows the sign of the applied load, and zero counts as compression.
            MyB.Xtitle = If(MyRes.Fx(MyN) >= 0, "Compression load P (", "Tension load T (") & MyInfo.UnitF & ")"
            ' For example, MyHeight = 400, Yo = 40 and Ysf = 2 give 180 pixels per settlement
            ' unit.
            SF = (MyHeight - Yo) / Ysf
            MyB.ScaleY = SF
            MyB.UseAutoScale = False

            MyB.ReverseX = False
            MyB.Ymax = Ysf
            MyB.Ymin = 0
            MyB.CustomLocateZeroX = True

            'Y Title
            MyB.Ytitle = "Settlement (" & MyInfo.UnitD & ")"

            XF = Xo

            YT = Yo

            'default values
            MyB.CustomLocation.X = XF
            MyB.CustomLocation.Y = YT

            MyB.ReverseY = False

            ' The load range spans the pixels from Xo to MyWidth.
            MyB.ScaleX = (MyWidth - Xo) / (MyB.Xmax - MyB.Xmin)


            DrawXAxis(g, XF, YT - AddYtitle, MyB, MyFontTitle, MyFont)
            DrawYAxis(g, XF, YT, MyB, MyFontTitle, MyFont, 2)


            ' The load-test curve is drawn whenever records exist and the stage-0 index is within
            ' range, with no display flag involved.
            If Project3D.LoadTestRecords.Count > 0 Then

                X3 = DS.Staging(0).LoadTestIndex
                If X3 >= 0 And X3 <= Project3D.LoadTestRecords.Count - 1 Then
                    Draw_NewSingleArrayGraph(g, Project3D.LoadTestRecords.Item(X3).PY.P, Project3D.LoadTestRecords.Item(X3).PY.y, 1, MyB,
                                                DrawResultsSettings(36), MyB.ScaleX, XF, Xo, YT,
                                                False, "", 0, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)
                    XF = CInt(XF)
                End If

            End If

            Dim MyGS2L As MODgraphs.DataSeriesSettings
            If MyRes.PYcriteria Is Nothing Then GoTo DrawResponseF

            If MyRes.PYcriteria(MyN).PY Is Nothing Then GoTo DrawResponseF

            MyGS2L.MarkStyle = 0
            MyGS2L.UseLine = True

            ' The criteria pass matches the section chart, but the ultimate label here has no
            ' trailing line break.
            For X3 = 0 To MyRes.PYcriteria(MyN).PY.GetUpperBound(0)

                If PileSettlementCriteria(X3).IsVisible = False Then GoTo NEXTX3

                If PileSettlementCriteria(X3).IsActive = False Then GoTo NEXTX3

                DefaultSingleDataSeriesSettings(MyGS2L, PileSettlementCriteria(X3).MyColor)
                MyGS2L.MarkStyle = 0
                MyGS2L.ForeColor = PileSettlementCriteria(X3).MyColor
                MyGS2L.MyPen.Color = PileSettlementCriteria(X3).MyColor
                MyGS2L.FillSeries = False
                MyGS2L.CustomType = 0

                Draw_NewSingleArrayGraph(g, MyRes.PYcriteria(MyN).PY(X3).P, MyRes.PYcriteria(MyN).PY(X3).y, 1, MyB,
                                               MyGS2L, MyB.ScaleX, XF, Xo, YT,
                                              False, "", 2, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)
                'now draw the point for the soil condition
                XF = CInt(XF)

                If MyRes.PYcriteria(MyN).HasPult(X3) = True Then

                    MyGS2L.MarkStyle = 3
                    MyGS2L.MarkSize = 5
                    YT2 = CInt(YT + MyB.ScaleY * MyRes.PYcriteria(MyN).yUlt(X3))
                    Dim X4 As String = vbCrLf & PileSettlementCriteria(X3).Name

                    Draw_NewSingleMarker(g, MyRes.PYcriteria(MyN).Pult(X3), MyRes.PYcriteria(MyN).yUlt(X3), 1, MyB,
                                               MyGS2L, MyB.ScaleX, XF, Xo, YT,
                                              False, MyInfo.UnitF, 0, MyInfo.UnitD, MyB, 2, MyFont, True, X4)
                    XF = CInt(XF)
                End If


NEXTX3:
            Next

            If MyRes.PYcriteria(MyN).PallGEO <= 0 Then GoTo DrawResponseF

            'now draw the allowable pile capacity
            Dim X3X As String = vbCrLf & "Design capacity"

            'The Y value must be computed based on the Qs, Qp ,,, when the design load is reduced!
            YT2 = CInt(YT + MyB.ScaleY * MyRes.PYcriteria(MyN).yALLGEO)

            Draw_NewSingleMarker(g, MyRes.PYcriteria(MyN).PallGEO, MyRes.PYcriteria(MyN).yALLGEO, 1, MyB,
                                               MyGS2L, MyB.ScaleX, XF, Xo, YT,
                                              False, MyInfo.UnitF, 0, MyInfo.UnitD, MyB, 2, MyFont, True, X3X)
            XF = CInt(XF)


DrawResponseF:


            Draw_NewSingleArrayGraph(g, MyRes.PYresponse(MyN).P, MyRes.PYresponse(MyN).y, 1, MyB,
                                               DrawResultsSettings(24), MyB.ScaleX, XF, Xo, YT,
                                              False, "", 2, Drawing.Brushes.LightBlue, False, MyB, 2, MyFont)

            XF = CInt(XF)

            Exit Sub
L0:
        End Sub

        ''' <summary>
        ''' Sizes the side graphs from the screen distance between the pile and the section's right
        ''' edge, minus 120 pixels. For example, a distance of 500 gives XF = 380 and Width1 = 340.
        ''' With flag 39 on a calculated section, for a helical pile whose torque is calculated, the
        ''' widths become 165 and 89. Width2 is left unchanged in all other cases, and the floors of
        ''' 70 and 50 keep the graphs visible when the space is tight.
        ''' </summary>
        Public Sub SetGraphPositionsFromRight(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyGS As MODgraphs.GraphSetting, ByRef Width1 As Integer, ByRef Width2 As Integer, ByRef MyDR() As Boolean, ByRef SP As MOD_PileClass.Pile)
            'determine the start of the load distribution
            Dim XF As Integer = CInt((DS.ProjectInfo.Right - SP.X()) * MyGS.ScaleX)
            XF = XF - 120


            Width1 = XF - 40
            Width1 = Math.Max(Width1, 70)

            If MyDR(39) = True And DS.IsCalculated Then
                If SP.IsHelical AndAlso SP.MyRes.TorqueIsCalculated Then
                    Width1 = CInt(0.5 * XF - 25)
                    Width2 = CInt(0.3 * XF - 25)

                    Width1 = Math.Max(Width1, 70)
                    Width2 = Math.Max(Width2, 50)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Starts from the stage setting and raises it to each criterion curve's y(1), the
        ''' settlement of its second point. Each curve therefore needs at least two points. With no
        ''' criteria results, the stage setting is returned unchanged.
        ''' </summary>
        Public Function SettlementPY_ReturnYmax(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection) As Double
            SettlementPY_ReturnYmax = DS.Stages(MyN).HelicalSettings.Settlement_Ymax
            If MyRes.PYcriteria Is Nothing Then Exit Function
            If MyRes.PYcriteria(MyN).PY Is Nothing Then Exit Function
            For X3 = 0 To MyRes.PYcriteria(MyN).PY.GetUpperBound(0)
                If MyRes.PYcriteria(MyN).PY IsNot Nothing Then
                    SettlementPY_ReturnYmax = Math.Max(SettlementPY_ReturnYmax, MyRes.PYcriteria(MyN).PY(X3).y(1))

                End If
            Next
        End Function

        ''' <summary>
        ''' Scans the horizontal XX reaction at every P-y result point of the stress point. Both
        ''' extremes start at zero, so the maximum is never negative and the minimum never positive.
        ''' For example, reactions of 3 and 5 return a minimum of 0 and a maximum of 5.
        ''' </summary>
        Public Sub ReturnMaxMinHreact(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            'do the reactions
            MyRYmin = 0
            MyRYmax = 0
            For X4 = 0 To S.PYpileRES.GetUpperBound(0)

                MyRYmax = Math.Max(MyRYmax, S.PYpileRES(X4).HReaction_XX)


                MyRYmin = Math.Min(MyRYmin, S.PYpileRES(X4).HReaction_XX)


            Next


        End Sub


        ''' <summary>
        ''' Applies the overload that takes a stress-point list to this pile's own result stress
        ''' points.
        ''' </summary>
        Public Function ReturnMaxMomentXX() As Double
            Return ReturnMaxMomentXX(MyRes.StressPoints)
        End Function

#End Region

    End Class

End Module
End Namespace
