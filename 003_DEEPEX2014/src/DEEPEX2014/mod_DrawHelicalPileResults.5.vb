' Draws the helical-pile load-settlement (P–y) graph, sizes graph panels and prepares
' depth-capacity tables and reaction and moment ranges from a HelicalPileResults set.
' DrawSettlementPY_Graph places the graph beside the pile drawing at the pile-head elevation. It
' calls SettlementPY_ReturnYmax for the settlement range. DrawSettlementPY_GraphOnly draws the
' same response curve in a plain box given by pixel bounds. The min/max helpers read StressPoint
' arrays, and the ReturnMaxMin dispatchers route to the per-axis, combined or global-axis
' variants.
Option Explicit On
Option Strict On
Imports DEEPEX2014.MODgraphs
Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults

    Partial Public Class DrawHelicalPileResults


        ''' <summary>
        ''' Builds a GraphSetting, fits the load axis to the results, anchors the graph to the left
        ''' of the drawing's right edge, then draws the axes, each active settlement-criterion
        ''' curve, the total response and optional structural capacity lines. MyHeight is ByRef and
        ''' is overwritten, so the caller receives the pile-length-based height.
        ''' </summary>
        Public Shared Sub DrawSettlementPY_Graph(ByRef MyN As Integer, ByRef g As Graphics, MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As MODgraphs.GraphSetting, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyHeight As Integer, AddYtitle As Integer, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults)
            ' Any runtime error, such as a Nothing result array or an index past a bound, jumps to
            ' Errexit and ends drawing silently, leaving whatever was already painted.
            On Error GoTo Errexit
            Dim G1 As New MODgraphs.GraphSetting
            Dim MaxXvalue As Double
            Dim MinXvalue As Double
            Dim MyScaleY As Double
            Dim MyTitle As String
            Dim MyPosZ As Double
            Dim dx As Double
            Dim i1 As Integer
            Dim i2 As Integer
            Dim Sx As String
            Dim xl As Integer
            Dim yp() As Double
            Dim xp() As Double
            Dim MySeriesSetting As New MODgraphs.DataSeriesSettings
            Dim MaxYvalue As Double = 4
            ' SettlementPY_ReturnYmax never returns less than 4, so the Min leaves MaxYvalue at 4
            ' and this graph's settlement axis spans 0 to 4.
            MaxYvalue = Math.Min(SettlementPY_ReturnYmax(MyN, DS, RES), MaxYvalue)
            ''calculate Ymax in design sectionstatic
            Dim MySCLY As Double
            MyTitle = "Compression P"
            Dim MaxPvalue As Double = Mod_Math.Array_FindMax(RES.PYresponse(MyN).P)
            MaxXvalue = MaxPvalue

            ' Capacity curves are capped at 1.25 times the peak response load so a large capacity
            ' does not squash the response curve. For example, a peak P of 100 and a compression
            ' capacity of 300 give an axis limit of 125.
            MaxPvalue = 1.25 * MaxPvalue
            ' A non-negative axial load Fx is treated as compression and a negative one as
            ' tension. Each branch then makes sure the applied load itself fits on the axis.
            If RES.Fx(MyN) >= 0 Then
                MaxXvalue = Mod_Math.Array_FindMax(RES.FdepthCOMP)
                MaxXvalue = Math.Max(MaxXvalue, RES.PultGEO(MyN))
                MaxXvalue = Math.Min(MaxXvalue, MaxPvalue)
                ' The ultimate compression-capacity curve is added after the cap, so when both
                ' flags are set it can widen the axis beyond 1.25 times the peak load.
                If DrawMyResults(41) And DrawMyResults(28) Then
                    MaxXvalue = Math.Max(MaxXvalue, Mod_Math.Array_FindMax(RES.FdepthCOMP_ULT))
                End If
                MaxXvalue = Math.Max(MaxXvalue, RES.Fx(MyN))

            Else
                ' In tension, only the design capacity profile is capped, and the load is compared
                ' by magnitude because Fx is negative here.
                MyTitle = "Tension T"
                MaxXvalue = Mod_Math.Array_FindMax(RES.FdepthTEN)
                MaxXvalue = Math.Min(MaxXvalue, MaxPvalue)
                MaxXvalue = Math.Max(MaxXvalue, Math.Abs(RES.Fx(MyN)))
            End If
            ' The axis always reaches at least the peak of the plotted response curve.
            MaxXvalue = Math.Max(MaxXvalue, Mod_Math.Array_FindMax(RES.PYresponse(MyN).P))

            ' The structural allowable (37) and ultimate (38) capacities are only included when
            ' their vertical lines are going to be drawn below.
            If DrawMyResults(37) Then MaxXvalue = Math.Max(MaxXvalue, RES.PallSTR(MyN))
            If DrawMyResults(38) Then MaxXvalue = Math.Max(MaxXvalue, RES.PultSTR(MyN))
            G1.Xmax = MaxXvalue
            G1.Xmin = 0

            G1.MajorGridX = 10
            G1.MinorGridX = 5
            ' UnitSystem 1 keeps load grids of 10/5. Any value of 2 or more uses 50/10. Other
            ' values keep the 10/5 defaults set just above, with no Y grid values assigned here.
            Select Case MyInfo.UnitSystem
                Case 1
                    'US
                    MinXvalue = 0
                    G1.MajorGridX = 10
                    G1.MinorGridX = 5
                    G1.MinorGridY = 0.25
                    G1.MajorGridY = 1

                ' In this case MajorGridY ends at 1 and MinorGridY at 0.5, because the later
                ' assignment replaces the 2.5*FC value.
                Case Is >= 2
                    ''SI kn
                    MinXvalue = 0
                    G1.MajorGridX = 50
                    G1.MinorGridX = 10
                    Dim FC As Double = (UnitConvert(1).Dx / UnitConvert(MyInfo.UnitSystem - 1).Dx)


                    G1.MajorGridY = 2.5 * FC
                    G1.UseMinorGridY = (0.5 * FC <> 0)
                    G1.MinorGridY = 0.5
                    G1.MajorGridY = 1

            End Select


            ' Rounds the axis end up to a whole minor-grid step. For example, 125 with a step of
            ' 10 gives 120, which is below 125, so it becomes 130.
            G1.Xmax = (Int(MaxXvalue / G1.MinorGridX)) * G1.MinorGridX
            If G1.Xmax < MaxXvalue Then G1.Xmax += G1.MinorGridX


            ' The height is first at least the pile length (free plus fixed) in drawing pixels.
            ' The ScaleY derived below uses this value.
            MyHeight = CInt(Math.Max(MyHeight, (HP.Lfree + HP.Lfix) * MyGS.ScaleY))
            ' Doubles both grid steps until the range holds at most 5 major divisions, snapping
            ' MaxXvalue up to the new step each time. With MinXvalue at 0 it stays 0. Example
            ' (US): 125 → step 20, max 140 → step 40, max 160, 4 divisions, stop.
            If (MaxXvalue - MinXvalue) / G1.MajorGridX > 5 Then
                Do While (MaxXvalue - MinXvalue) / G1.MajorGridX > 5
                    G1.MajorGridX *= 2
                    G1.MinorGridX *= 2
                    If Not ((-Int(Math.Abs(MinXvalue / G1.MajorGridX)) * G1.MajorGridX = MinXvalue)) Then
                        MinXvalue = -Int(Math.Abs(MinXvalue / G1.MajorGridX)) * G1.MajorGridX - G1.MajorGridX
                    Else
                        MinXvalue = -Int(Math.Abs(MinXvalue / G1.MajorGridX)) * G1.MajorGridX
                    End If
                    If Not ((Int(MaxXvalue / G1.MajorGridX) * G1.MajorGridX = MaxXvalue)) Then
                        MaxXvalue = Int(MaxXvalue / G1.MajorGridX) * G1.MajorGridX + G1.MajorGridX
                    Else
                        MaxXvalue = Int(MaxXvalue / G1.MajorGridX) * G1.MajorGridX
                    End If

                Loop
            End If
            ' Re-snaps Xmax to the final major step so the axis ends on a labelled gridline. For
            ' example, 125 with a step of 40 gives ceil(3.125)*40 = 160.
            G1.Xmax = (Math.Ceiling((G1.Xmax - G1.Xmin) / G1.MajorGridX) * G1.MajorGridX) + (G1.Xmin)
            G1.XaxisPen = New Pen(Color.Black)
            G1.XaxisPen.Width = 1
            G1.UseAutoScale = False
            G1.MajorGridPenX = New Pen(Color.DarkGray)
            G1.MajorGridPenX.Width = 1


            G1.MajorGridPenY = New Pen(Color.LightGray)
            G1.MajorGridPenY.Width = 1


            G1.MinorGridPenX = New Pen(Color.LightGray)
            G1.MinorGridPenX.Width = 1
            G1.MinorGridPenY = New Pen(Color.DarkGray)
            G1.MinorGridPenY.Width = 1
            G1.LegendLocate = 3
            G1.ShowLegend = True

            G1.TickSizeX = 8
            G1.TickSizeY = 10
            G1.UseMajorGridX = True
            G1.UseMajorGridY = True

            G1.UseMajorTickX = True
            G1.UseMajorTickY = True
            G1.UseMinorGridX = False
            G1.UseMinorGridY = False
            G1.UseMinorTickX = True
            G1.UseMinorTickY = True
            G1.ReverseY = True
            G1.Xtitle = MyTitle & " (" & MyInfo.UnitF & ")"

            ''custom Y axis
            Sx = "Settlement "

            ' Pixels per settlement unit: the whole height maps onto 0..4. With a height of 400
            ' this gives 100 px per unit.
            MySCLY = MyHeight / MaxYvalue
            G1.ScaleY = MySCLY
            G1.UseAutoScale = False

            G1.ReverseX = False
            G1.Ymax = MaxYvalue
            G1.Ymin = 0

            ''get custom y location for this level change
            G1.CustomLocateZeroX = True
            G1.Ytitle = "Settlement (" & MyInfo.UnitD & ")"
            ' xl is the pixel x of the project's right boundary less a 30 px margin. Subtracting
            ' MyWidth below makes xl the graph's left edge, so the graph ends just inside that
            ' boundary.
            xl = CInt(Xo + ((DS.ProjectInfo.Right - MyGS.Xmin) * MyGS.ScaleX) - 30)
            ''get custom x location for this level change

            MyHeight = CInt((HP.Lfix + HP.Lfree) * SCLy)
            xl = xl - MyWidth
            ' i2 is the pixel row of the pile-head elevation HP.Z below the project top, so
            ' settlement zero lines up with the pile head in the drawing.
            i2 = CInt(Yo + ((MyInfo.Top - (HP.Z)) * SCLy))
            G1.CustomLocation.X = xl
            G1.CustomLocation.Y = i2
            G1.ReverseY = False
            ' The load axis fills exactly MyWidth pixels for the final Xmin..Xmax range.
            G1.ScaleX = MyWidth / (G1.Xmax - G1.Xmin)

            ' The load axis is drawn 20 px plus any extra title offset above the zero-settlement
            ' row, leaving room for its labels.
            DrawXAxis(g, xl, i2 - 20 - AddYtitle, G1, MyFontTitle, MyFont)
            DrawYAxis(g, xl, i2, G1, MyFontTitle, MyFont, 2)

            If RES.PYcriteria IsNot Nothing Then
                If RES.PYcriteria(MyN).PY IsNot Nothing Then
                    MySeriesSetting.MarkStyle = MODgraphs.MyMarkStyle.Empty
                    MySeriesSetting.UseLine = True
                    ' Criterion curves are indexed in step with the global PileSettlementCriteria
                    ' list, so that list needs at least as many entries as PY. Hidden or inactive
                    ' criteria are skipped.
                    For i1 = 0 To RES.PYcriteria(MyN).PY.GetUpperBound(0)

                        ' Each drawn criterion resets the series settings to its own colour, with
                        ' a plain line and no markers or fill, before plotting its P–y curve.
                        If MOD_Helical.PileSettlementCriteria(i1).IsVisible And
                        MOD_Helical.PileSettlementCriteria(i1).IsActive Then
                            DefaultSingleDataSeriesSettings(MySeriesSetting, MOD_Helical.PileSettlementCriteria(i1).MyColor)
                            MySeriesSetting.MarkStyle = MODgraphs.MyMarkStyle.Empty
                            MySeriesSetting.ForeColor = MOD_Helical.PileSettlementCriteria(i1).MyColor
                            MySeriesSetting.MyPen.Color = MOD_Helical.PileSettlementCriteria(i1).MyColor
                            MySeriesSetting.FillSeries = False
                            MySeriesSetting.CustomType = 0
                            Draw_NewSingleArrayGraph(g, RES.PYcriteria(MyN).PY(i1).P, RES.PYcriteria(MyN).PY(i1).y, 1.0#,
                                        G1, MySeriesSetting, G1.ScaleX, xl, Xo, i2, False, "", 2, Brushes.LightBlue, False, G1, 2, MyFont)

                            ' Where the criterion yields an ultimate load, a 5 px square is placed
                            ' at (Pult, yUlt) and labelled with the criterion name on its own
                            ' line.
                            If RES.PYcriteria(MyN).HasPult(i1) = True Then
                                MySeriesSetting.MarkStyle = MODgraphs.MyMarkStyle.Square
                                MySeriesSetting.MarkSize = 5
                                Sx = vbNewLine + MOD_Helical.PileSettlementCriteria(i1).Name + vbNewLine
                                Draw_NewSingleMarker(g, RES.PYcriteria(MyN).Pult(i1), RES.PYcriteria(MyN).yUlt(i1), 1.0#, G1, MySeriesSetting,
                                                     G1.ScaleX, xl, Xo, i2, False, MyInfo.UnitF, 0, MyInfo.UnitD, G1, 2,
                                                     MyFont, True, Sx)
                            End If


                        End If
                    Next
                    'end result


                    If RES.PYcriteria(MyN).PallGEO > 0 Then
                        Sx = vbCrLf + "      Design capacity"
                        ' The design-capacity marker reuses MySeriesSetting as the loop left it,
                        ' so it takes the colour and mark style of the last criterion drawn.
                        Draw_NewSingleMarker(g, RES.PYcriteria(MyN).PallGEO, RES.PYcriteria(MyN).yALLGEO, 1.0#, G1, MySeriesSetting,
                                            G1.ScaleX, xl, Xo, i2, False, MyInfo.UnitF, 0, MyInfo.UnitD, G1, 2,
                                            MyFont, True, Sx)

                    End If
                End If


            End If
            'draw total results
            Draw_NewSingleArrayGraph(g, RES.PYresponse(MyN).P, RES.PYresponse(MyN).y, 1.0#,
                        G1, DrawResultsSettings(24), G1.ScaleX, xl, Xo, i2, False, "", 2, Brushes.LightBlue, False, G1, 2, MyFont)


            'get max min y value
            i1 = CInt(i2 - (G1.ScaleY * G1.Ymax))
            ' ReDim zero-fills both arrays, so yp(0) stays 0. Each capacity line therefore runs
            ' vertically from zero settlement down to the deepest settlement of the response
            ' curve.
            ReDim yp(1), xp(1)
            If DrawMyResults(37) Then
                xp(0) = Math.Abs(RES.PallSTR(MyN))
                xp(1) = xp(0)
                ' The last element of the response y array gives the line's lower end.
                yp(1) = RES.PYresponse(MyN).y(RES.PYresponse(MyN).y.GetUpperBound(0))

                Draw_NewSingleArrayGraph(g, xp, yp, 1.0#,
                        G1, DrawResultsSettings(37), G1.ScaleX, xl, Xo, i2, False, "", 0, Brushes.LightBlue, False, G1, 2, MyFont)

            End If
            If DrawMyResults(38) Then
                xp(0) = Math.Abs(RES.PultSTR(MyN))
                xp(1) = xp(0)
                yp(1) = RES.PYresponse(MyN).y(RES.PYresponse(MyN).y.GetUpperBound(0))

                Draw_NewSingleArrayGraph(g, xp, yp, 1.0#,
                        G1, DrawResultsSettings(38), G1.ScaleX, xl, Xo, i2, False, "", 0, Brushes.LightBlue, False, G1, 2, MyFont)
            End If
Errexit:
        End Sub
        ''' <summary>
        ''' Variant for printing that places the axes at (Xo, Yo) and treats MyWidth and MyHeight as
        ''' the right and bottom pixel limits. It draws only the total response curve, with no
        ''' criteria or capacity lines and no 1.25 cap on the load axis.
        ''' </summary>
        Public Shared Sub DrawSettlementPY_GraphOnly(ByRef MyN As Integer, ByRef g As Graphics, MyInfo As MODprojectInfo.ProjectInformation, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, AddYtitle As Integer, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults)
            ''used for printing
            On Error GoTo Errexit
            Dim G1 As New MODgraphs.GraphSetting
            Dim MaxXvalue As Double
            Dim MinXvalue As Double
            Dim MyScaleY As Double
            Dim MyTitle As String
            Dim MyPosZ As Double
            Dim dx As Double
            Dim i1 As Integer
            Dim i2 As Integer
            Dim Sx As String
            Dim MyForeColor As Color
            Dim YscaleShift As Integer
            Dim MaxYvalue As Double = 4
            ' Unlike the on-screen graph, the settlement range is not limited to 4 here. It grows
            ' with the largest criterion settlement.
            MaxYvalue = SettlementPY_ReturnYmax(MyN, DS, RES)
            ''calculate Ymax in design sectionstatic
            Dim MySCLY As Double
            MyTitle = "Compression P"
            MaxXvalue = Mod_Math.Array_FindMax(RES.PYresponse(MyN).P)
            ' The compression side includes the geotechnical ultimate capacity, and the tension
            ' side includes the tension ultimate capacity. Both are uncapped, and the applied load
            ' is compared by magnitude.
            If RES.Fx(MyN) >= 0 Then
                MaxXvalue = Mod_Math.Array_FindMax(RES.FdepthCOMP)
                MaxXvalue = Math.Max(MaxXvalue, RES.PultGEO(MyN))
                ''uses xultgeo
                MaxXvalue = Math.Max(MaxXvalue, RES.Fx(MyN))
            Else
                MaxXvalue = Mod_Math.Array_FindMax(RES.FdepthTEN)
                MaxXvalue = Math.Max(MaxXvalue, RES.PultGEOtension(MyN))
                MaxXvalue = Math.Max(MaxXvalue, Math.Abs(RES.Fx(MyN)))
            End If
            MaxXvalue = Math.Max(MaxXvalue, Mod_Math.Array_FindMax(RES.PYresponse(MyN).P))
            G1.Xmax = MaxXvalue
            G1.Xmin = 0

            G1.MajorGridX = 10
            G1.MinorGridX = 5
            Select Case MyInfo.UnitSystem
                Case 1
                    'US
                    MinXvalue = 0
                    G1.MajorGridX = 10
                    G1.MinorGridX = 5
                    G1.MinorGridY = 0.25
                    G1.MajorGridY = 1

                Case Is >= 2
                    ''SI kn
                    MinXvalue = 0
                    G1.MajorGridX = 50
                    G1.MinorGridX = 10
                    Dim FC As Double = (UnitConvert(1).Dx / UnitConvert(MyInfo.UnitSystem - 1).Dx)
                    G1.MajorGridY = 2.5 * FC
                    G1.UseMinorGridY = (0.5 * FC <> 0)

            End Select


            ' Xmax is rounded to the starting minor step only. The doubling loop below changes the
            ' grid but does not re-snap Xmax, so the axis may end between major gridlines.
            G1.Xmax = (Int(MaxXvalue / G1.MinorGridX)) * G1.MinorGridX
            If G1.Xmax < MaxXvalue Then G1.Xmax += G1.MinorGridX


            If (MaxXvalue - MinXvalue) / G1.MajorGridX > 5 Then
                Do While (MaxXvalue - MinXvalue) / G1.MajorGridX > 5
                    G1.MajorGridX *= 2
                    G1.MinorGridX *= 2
                    If Not ((-Int(Math.Abs(MinXvalue / G1.MajorGridX)) * G1.MajorGridX = MinXvalue)) Then
                        MinXvalue = -Int(Math.Abs(MinXvalue / G1.MajorGridX)) * G1.MajorGridX - G1.MajorGridX
                    Else
                        MinXvalue = -Int(Math.Abs(MinXvalue / G1.MajorGridX)) * G1.MajorGridX
                    End If
                    If Not ((Int(MaxXvalue / G1.MajorGridX) * G1.MajorGridX = MaxXvalue)) Then
                        MaxXvalue = Int(MaxXvalue / G1.MajorGridX) * G1.MajorGridX + G1.MajorGridX
                    Else
                        MaxXvalue = Int(MaxXvalue / G1.MajorGridX) * G1.MajorGridX
                    End If

                Loop
            End If
            G1.XaxisPen = New Pen(Color.Black)
            G1.XaxisPen.Width = 1
            G1.UseAutoScale = False
            G1.MajorGridPenX = New Pen(Color.DarkGray)
            G1.MajorGridPenX.Width = 1


            G1.MajorGridPenY = New Pen(Color.LightGray)
            G1.MajorGridPenY.Width = 1


            G1.MinorGridPenX = New Pen(Color.LightGray)
            G1.MinorGridPenX.Width = 1
            G1.MinorGridPenY = New Pen(Color.DarkGray)
            G1.MinorGridPenY.Width = 1
            G1.LegendLocate = 3
            G1.ShowLegend = True

            G1.TickSizeX = 8
            G1.TickSizeY = 10
            G1.UseMajorGridX = True
            G1.UseMajorGridY = True

            G1.UseMajorTickX = True
            G1.UseMajorTickY = True
            G1.UseMinorGridX = False
            G1.UseMinorGridY = False
            G1.UseMinorTickX = True
            G1.UseMinorTickY = False
            G1.ReverseY = True
            G1.Xtitle = If(RES.Fx(MyN) >= 0, "Compression load P (", "Tension load T (") & MyInfo.UnitF & ")"

            ''custom Y axis
            Sx = "Settlement "

            ' The plot height is the span from Yo to MyHeight. For example, 600 − 100 over a
            ' settlement of 5 gives 100 px per unit.
            MySCLY = (MyHeight - Yo) / MaxYvalue
            G1.ScaleY = MySCLY
            G1.UseAutoScale = False

            G1.ReverseX = False
            G1.Ymax = MaxYvalue
            G1.Ymin = 0

            ''get custom y location for this level change
            G1.CustomLocateZeroX = True
            G1.Ytitle = "Settlement (" & MyInfo.UnitD & ")"

            ''get custom y location for this level change
            i1 = Xo
            i2 = Yo

            G1.CustomLocation.X = i1
            G1.CustomLocation.Y = i2
            G1.ReverseY = False
            ' The load axis spans the pixels from Xo to MyWidth.
            G1.ScaleX = (MyWidth - Xo) / (G1.Xmax - G1.Xmin)

            DrawXAxis(g, i1, i2 - AddYtitle, G1, MyFontTitle, MyFont)

            DrawYAxis(g, i1, i2, G1, MyFontTitle, MyFont, 2)

            ' The origin x is passed both as the graph location and as Xo, because the graph here
            ' is not offset from a drawing.
            Draw_NewSingleArrayGraph(g, RES.PYresponse(MyN).P, RES.PYresponse(MyN).y, 1.0#,
                        G1, DrawResultsSettings(24), G1.ScaleX, i1, Xo, i2, False, "", 2, Brushes.LightBlue, False, G1, 2, MyFont)

Errexit:
        End Sub
        ''' <summary>
        ''' Sizes the graph panels from the pixel gap between the first support and the project's
        ''' right edge. Width1 is always set. Width2 is only written when the torque panel is shown,
        ''' otherwise the caller's value is kept.
        ''' </summary>
        Public Shared Sub SetGraphPositionsFromRight(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyGS As MODgraphs.GraphSetting,
                                    ByRef Width1 As Integer, ByRef Width2 As Integer, ByRef MyDR() As Boolean, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults)
            Dim xQ As Integer
            Dim xT As Integer
            ' This needs at least one support. For example, a 500 px gap gives xQ = 380 and Width1
            ' = 340.
            xQ = CInt((DS.ProjectInfo.Right - DS.Supports(0).X) * MyGS.ScaleX)
            xQ = xQ - 120
            Width1 = xQ - 40

            Width1 = Math.Max(Width1, 70)
            ' With flag 39 on a calculated helical pile that has torque results, the space is
            ' split. With xQ = 380 this gives Width1 = 165 and Width2 = 89, with floors of 70 and
            ' 50.
            If MyDR(39) And DS.IsCalculated Then
                If HP.isHelical Then
                    If RES.TorqueIsCalculated Then
                        Width1 = CInt(0.5 * xQ - 25)
                        Width2 = CInt(0.3 * xQ - 25)
                        Width1 = Math.Max(Width1, 70)
                        Width2 = Math.Max(Width2, 50)
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Returns the largest settlement among the criterion curves, never less than 4. Only RES
        ''' is read.
        ''' </summary>
        Public Shared Function SettlementPY_ReturnYmax(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef RES As MOD_HelicalPileResults.HelicalPileResults) As Double
            Dim MaxYvalue As Double
            MaxYvalue = 4

            If RES.PYcriteria IsNot Nothing Then
                If RES.PYcriteria(MyN).PY IsNot Nothing Then
                    For i1 As Integer = 0 To RES.PYcriteria(MyN).PY.GetUpperBound(0)
                        ' Only element 1 of each criterion's y array is read, so every curve needs
                        ' at least two points.
                        MaxYvalue = Math.Max(MaxYvalue, RES.PYcriteria(MyN).PY(i1).y(1))
                    Next
                End If
            End If
            Return MaxYvalue
        End Function
        ''' <summary>
        ''' Fills S as a string grid for export. The first index is the quantity (depth, four
        ''' capacities, plus torque for helical piles). The second index holds a name row, a unit
        ''' row, then one row per depth.
        ''' </summary>
        Public Shared Sub GenerateDepthCapacityTable(ByRef S(,) As String, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults)
            ''used to export table to excel
            Dim i1 As Integer
            Dim i2 As Integer
            S = Nothing
            ' With no depth results, S is left as Nothing and the caller gets no table.
            If RES.Zdepth Is Nothing Then Exit Sub
            ' Upper bound u plus 2 gives entries 0..u+2: two header rows and u+1 data rows. The
            ' capacity arrays must be at least as long as Zdepth.
            i2 = RES.Zdepth.GetUpperBound(0)  ''number of cols
            i2 += 2  ''add pile capacity and pullout cols
            If HP.isHelical Then
                ReDim S(5, i2)

            Else
                ReDim S(4, i2)

            End If

            Dim MyTorque As Double

            i1 = 0
            ' Row 0 holds the quantity names and row 1 holds the unit labels from the project's
            ' general settings.
            S(0, i1) = "Z"
            S(0, i1 + 1) = "(" & Project3D.GeneralInfo.UnitL & ")"

            S(1, i1) = "Q.Comp.Des"
            S(1, i1 + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(2, i1) = "Q.Comp.Ult"
            S(2, i1 + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(3, i1) = "Q.Tension.Des"
            S(3, i1 + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

            S(4, i1) = "Q.Tension.Ult"
            S(4, i1 + 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            If HP.isHelical Then
                S(5, i1) = "Est. Torque"
                S(5, i1 + 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
                ' Data rows start at 2. Depths are rounded to 3 decimals and forces to the
                ' project's force rounding.
                For i12 As Integer = 0 To RES.Zdepth.GetUpperBound(0)
                    i1 = i12 + 2
                    S(0, i1) = CStr(Math.Round(RES.Zdepth(i12), 3))
                    S(1, i1) = CStr(Math.Round(RES.FdepthCOMP(i12), Project3D.GeneralInfo.RoundF))
                    S(2, i1) = CStr(Math.Round(RES.FdepthCOMP_ULT(i12), Project3D.GeneralInfo.RoundF))
                    S(3, i1) = CStr(Math.Round(RES.FdepthTEN(i12), Project3D.GeneralInfo.RoundF))
                    S(4, i1) = CStr(Math.Round(RES.FdepthTEN_ULT(i12), Project3D.GeneralInfo.RoundF))
                    ' Torque at each depth is looked up from the torque-versus-depth curve. When
                    ' Find_VALatX reports no value, the cell reads "N/A".
                    If Find_VALatX(RES.Ztorque, RES.TtorqueCalc, RES.Zdepth(i12), MyTorque, 0) Then
                        S(5, i1) = CStr(Math.Round(MyTorque, Project3D.GeneralInfo.RoundM))

                    Else
                        S(5, i1) = "N/A"

                    End If

                Next
            Else
                For i12 As Integer = 0 To RES.Zdepth.GetUpperBound(0)
                    i1 = i12 + 2
                    S(0, i1) = CStr(Math.Round(RES.Zdepth(i12), 3))
                    S(1, i1) = CStr(Math.Round(RES.FdepthCOMP(i12), Project3D.GeneralInfo.RoundF))
                    S(2, i1) = CStr(Math.Round(RES.FdepthCOMP_ULT(i12), Project3D.GeneralInfo.RoundF))
                    S(3, i1) = CStr(Math.Round(RES.FdepthTEN(i12), Project3D.GeneralInfo.RoundF))
                    S(4, i1) = CStr(Math.Round(RES.FdepthTEN_ULT(i12), Project3D.GeneralInfo.RoundF))

                Next
            End If

        End Sub
        ''' <summary>
        ''' Routes by OptAxisType: 0 gives the XX component, 1 gives YY, and 2 gives the resultant.
        ''' Any other value leaves MyRYmin and MyRYmax unchanged.
        ''' </summary>
        Public Shared Sub ReturnMaxMinHreact(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint, ByRef OptAxisType As Integer)
            ''OptAxisType is 0 xx
            '  1 yy
            '  2 both
            Select Case OptAxisType
                Case 0
                    ReturnMaxMinHreactXX(MyN, MyRYmin, MyRYmax, S)
                Case 1
                    ReturnMaxMinHreactYY(MyN, MyRYmin, MyRYmax, S)
                Case 2
                    ReturnMaxMinHreactComb(MyN, MyRYmin, MyRYmax, S)
            End Select

        End Sub
        ''' <summary>
        ''' Both limits start at 0, so the range always includes zero. For example, reactions 3, 5
        ''' and −2 give −2..5, while 3 and 5 give 0..5.
        ''' </summary>
        Public Shared Sub ReturnMaxMinHreactXX(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            MyRYmin = 0
            MyRYmax = 0
            ' PYpileRES must hold at least one point, since GetUpperBound is called on it
            ' directly.
            For i1 As Integer = 0 To S.PYpileRES.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, S.PYpileRES(i1).HReaction_XX)
                MyRYmin = Math.Min(MyRYmin, S.PYpileRES(i1).HReaction_XX)
            Next

        End Sub
        Public Shared Sub ReturnMaxMinHreactYY(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            MyRYmin = 0
            MyRYmax = 0
            For i1 As Integer = 0 To S.PYpileRES.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, S.PYpileRES(i1).HReaction_YY)
                MyRYmin = Math.Min(MyRYmin, S.PYpileRES(i1).HReaction_YY)
            Next

        End Sub
        ''' <summary>
        ''' Only the maximum is updated, because a resultant magnitude cannot be negative, so
        ''' MyRYmin stays 0.
        ''' </summary>
        Public Shared Sub ReturnMaxMinHreactComb(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            MyRYmin = 0
            MyRYmax = 0
            Dim R As Double
            For i1 As Integer = 0 To S.PYpileRES.GetUpperBound(0)
                ' Resultant of the two horizontal components. For example, 3 and 4 give 5.
                R = Math.Sqrt(S.PYpileRES(i1).HReaction_XX ^ 2 + S.PYpileRES(i1).HReaction_YY ^ 2)
                MyRYmax = Math.Max(MyRYmax, R)

            Next

        End Sub
        ''' <summary>
        ''' Routes by OptAxisType like ReturnMaxMinHreact, passing OptConsiderCAP through to the
        ''' chosen helper. Other values leave the outputs unchanged.
        ''' </summary>
        Public Shared Sub ReturnMaxMinMoment(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint, OptConsiderCAP As Boolean, ByRef OptAxisType As Integer)
            ''OptAxisType is 0 xx
            '  1 yy
            '  2 both

            Select Case OptAxisType
                Case 0
                    ' ShowGlobalsAxes selects the global-axis versions for the single-axis cases.
                    If ShowGlobalsAxes Then
                        ReturnMaxMinMomentXX_global(MyN, MyMmin, MyMmax, S, OptConsiderCAP)
                    Else
                        ReturnMaxMinMomentXX(MyN, MyMmin, MyMmax, S, OptConsiderCAP)
                    End If

                Case 1
                    If ShowGlobalsAxes Then
                        ReturnMaxMinMomentYY_global(MyN, MyMmin, MyMmax, S, OptConsiderCAP)

                    Else
                        ReturnMaxMinMomentYY(MyN, MyMmin, MyMmax, S, OptConsiderCAP)
                    End If

                ' The combined case uses the same routine whatever ShowGlobalsAxes is.
                Case 2
                    ReturnMaxMinMomentComb(MyN, MyMmin, MyMmax, S, OptConsiderCAP)
            End Select

        End Sub
    End Class
End Module
End Namespace
