' Draws result diagrams for a wall element along its elevation nodes: global shear envelopes,
' axial force, hoop stress, and the moment, combined and shear design ratios, both as coloured
' bands and as line graphs. The graph methods copy one column (MyN) of a result array into a
' one-column Values array matched row by row to an elevation array. They then pass it, with the
' DrawResultsSettings entry for that result, to Draw_NewSinglePointGraph, or to
' Draw_NewDoublePointGraph for hoop stress. The band methods instead fill one rectangle per
' interval between consecutive elevations, coloured through interpolatedColor. Most methods draw
' only when MyG.ReverseY is true. Each method disposes the brushes and pens it creates before
' returning.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_WallElements

    Partial Public Class WallElement



        'Combined total stress ratio for limit equilibrium design
        'Relative total stress ratio for limit equilibrium design

        'Nailing SPecific

        Public Sub Draw_ShearEnvelopeGlobal(ByRef g As Graphics, ByRef MyWW As WallElement,
                                            MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double,
                                            ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ShowMaxMinB As Boolean,
                                            ByRef DS As DesignSection, ByRef WSEC() As Wall, ByRef MyN As Integer,
                                            ByRef MyI As ProjectInformation)


            ' Plots the positive global shear envelope and then the negative one over the same
            ' elevation axis, making two calls to Draw_NewSinglePointGraph. Each interval
            ' contributes an I-face point and a J-face point at the same elevation, so the plotted
            ' line can step at nodes. The Catch is empty, so any exception skips the rest of the
            ' drawing silently.
            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.DarkBlue) With {.Width = 2}
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)

            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY
            Dim WelvavelU As String

            Dim SaveDraw As Boolean
            Dim DecimalR As Integer = 1

            Try
                ' UseLine of the GlobalShear setting is saved and forced off for both graph calls.
                ' It is restored after the Try block, so it comes back even when drawing throws.
                SaveDraw = DrawResultsSettings(eResults.GlobalShear).UseLine
                DrawResultsSettings(eResults.GlobalShear).UseLine = False

                Dim t As Double     'Wall Thickness
                ' Wall thickness comes from the section picked by WallProperty(MyN) and is passed
                ' to the graph routine as its thickness argument.
                t = WSEC(MyWW.WallProperty(MyN)).S

                Dim Np As Integer
                ' Values and Elevation get Np+1 rows, two per interval. For example, a VI upper
                ' bound of 9 gives Np = 19 and rows 0..19, which matches j = 2i and 2i+1 for i =
                ' 0..9. The loops take their bound from VJenvGlobalP/VJenvGlobalN, so those arrays
                ' must not be longer than VI.
                Np = MyWW.VI.GetUpperBound(0) * 2 + 1
                Dim Values(Np, 0) As Double
                Dim Elevation(Np) As Double
                WelvavelU = MyI.UnitF & "/" & MyI.UnitL

                ' UseSprings is only copied from the design section and passed on to the graph
                ' routine.
                Dim UseSprings = False
                If DS.UseSprings = True Then UseSprings = True

                For i = 0 To MyWW.VJenvGlobalP.GetUpperBound(0)
                    j = i * 2
                    Values(j, 0) = MyWW.VIenvGlobalP(i) 'İ Face Shear
                    Values(j + 1, 0) = MyWW.VJenvGlobalP(i)

                    Elevation(j) = MyWW.EL(i)
                    Elevation(j + 1) = MyWW.EL(i)
                Next

                ' The positive and negative calls are identical except for the Values contents.
                ' Both pass the ultimate shear values VultL and VultR through to the graph
                ' routine.
                Draw_NewSinglePointGraph(g, 0, Values, Elevation, t, MyG, DrawResultsSettings(eResults.GlobalShear), SCLDraw _
                                         , MyWW.X, Xo, Yo, ShowMaxMinB, WelvavelU, 1,
                                         DrawResultsSettings(eResults.GlobalShear).MyFillBrush,
                                         False, MyGS, DecimalR, MyWW.VultL, MyWW.VultR, MyFont, UseSprings)

                ' The negative envelope overwrites Values row for row. The Elevation array filled
                ' by the first loop is reused unchanged.
                For i = 0 To MyWW.VJenvGlobalN.GetUpperBound(0)
                    j = i * 2
                    Values(j, 0) = MyWW.VIenvGlobalN(i)
                    Values(j + 1, 0) = MyWW.VJenvGlobalN(i)
                Next

                Draw_NewSinglePointGraph(g, 0, Values, Elevation, t, MyG, DrawResultsSettings(eResults.GlobalShear), SCLDraw _
                                         , MyWW.X, Xo, Yo, ShowMaxMinB, WelvavelU, 1,
                                         DrawResultsSettings(eResults.GlobalShear).MyFillBrush,
                                         False, MyGS, DecimalR, MyWW.VultL, MyWW.VultR, MyFont, UseSprings)

            Catch ex As Exception
            End Try

            ' This runs after Try/Catch whatever happened inside, so the shared GlobalShear
            ' setting never stays switched off.
            DrawResultsSettings(eResults.GlobalShear).UseLine = SaveDraw

            ' Disposal sits outside the Try, so these GDI objects are released even after a
            ' swallowed exception.
            Mypen.Dispose()
            STLBruh.Dispose()
            STLBrushF.Dispose()

        End Sub

        Public Sub Draw_AxialForce(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallElement,
                                   MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double,
                                   ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font,
                                   ByRef WallSections() As Wall, ByRef MyI As ProjectInformation)

            ' Plots the axial force column MyN of P against MyWW.EL. Nothing is drawn unless
            ' MyG.ReverseY is true.
            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.Black) With {.Width = 2}
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)

            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY

            Dim MyMi As Integer, MyMj As Integer
            Dim MyMaxi As Double, MyMinj As Double
            Dim WelvavelU As String
            Dim DecimalR As Integer = 1


            Dim TVar As SolidBrush = New SolidBrush(Color.Blue)
            Dim ThickZP As Double = WallSections(MyWW.WallProperty(MyN)).S

            If MyG.ReverseY Then

                ' Show_MinMax is the module-level flag here; the ShowStressC parameter is not
                ' read. MyMj ends as the last node whose force exceeds the stored maximum
                ' PmaxST(MyN), and MyMi as the last node below PminST(MyN). Both stay 0 when no
                ' node does.
                If Show_MinMax Then

                    MyMaxi = MyWW.PmaxST(MyN)
                    MyMinj = MyWW.PminST(MyN)

                    MyMi = 0
                    MyMj = 0

                    For i = 0 To MyWW.EL.GetUpperBound(0)
                        If MyWW.P(i, MyN) > MyMaxi Then MyMj = i
                        If MyWW.P(i, MyN) < MyMinj Then MyMi = i
                    Next

                End If

                ' The unit label joins the project force and length units. For example, UnitF "kN"
                ' and UnitL "m" give "kN/m".
                WelvavelU = MyI.UnitF & "/" & MyI.UnitL
                'Axial Forces
                i = MyWW.P.GetUpperBound(0)

                ' ValuesP has one row per first-dimension entry of P, matching EL row for row.
                ' Dividing by 1 leaves each force unchanged.
                Dim ValuesP((i), 0) As Double
                For j = 0 To MyWW.P.GetUpperBound(0)
                    ValuesP((j), 0) = (MyWW.P(j, MyN) / 1)
                Next

                ' Draws with the Force settings and passes Show_MinMax as the max/min label
                ' switch.
                Draw_NewSinglePointGraph(g, 0, ValuesP, MyWW.EL, ThickZP, MyG, DrawResultsSettings(eResults.Force), SCLDraw _
                                        , MyWW.X, Xo, Yo, Show_MinMax, WelvavelU, DrawResultsSettings(eResults.Force).CustomType,
                                        DrawResultsSettings(eResults.Moment).MyFillBrush,
                                        False, MyGS, DecimalR, MyFont)

            End If

            ' Releases every brush and pen created in this method, including TVar.
            Mypen.Dispose()
            STLBruh.Dispose()
            STLBrushF.Dispose()
            TVar.Dispose()

        End Sub

        Public Sub Draw_Hoop(ByRef g As Graphics, MyN As Integer, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double,
                             ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyST As Stage, ByRef WallSections() As Wall,
                             ByRef MyI As ProjectInformation)

            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.DarkBlue) With {.Width = 2}
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)

            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY
            Dim WelvavelPos As Integer, WelvavelPosX1 As Integer
            Dim MaxValue As Double, MaxElv As Double
            Dim MinValue As Double, MinElv As Double
            Dim sometxt As String, sometxt1 As String

            Dim DecimalR As Integer = 1

            'Wall Thickness
            Dim t As Double
            ' Thickness comes from the section of this element for MyN and is used as the graph
            ' width argument.
            t = WallSections(WallProperty(MyN)).S

            j = VI.GetUpperBound(0) 'Intervals

            Dim WelvavelU As String = MyI.UnitF & "/" & MyI.UnitL

            ' Both hoop arrays go to the graph together with MyN. The max/min flag passed is False
            ' because labelling is done below.
            Draw_NewDoublePointGraph(g, MyN, HoopI, HoopJ, EL, t, MyG, DrawResultsSettings(eResults.HoopStress), SCLDraw _
                                     , X, Xo, Yo, False, WelvavelU, DrawResultsSettings(eResults.HoopStress).CustomType,
                                     DrawResultsSettings(eResults.HoopStress).MyFillBrush,
                                     False, MyGS, DecimalR, MyFont)

            If Show_MinMax = True Then

                For i = 0 To HoopI.GetUpperBound(0)

                    If HoopI(i, MyN) < MinValue Then
                        MinValue = HoopI(i, MyN)
                        MinElv = EL(i)
                    End If

                    If HoopI(i, MyN) > MaxValue Then
                        MaxValue = HoopI(i, MyN)
                        MaxElv = EL(i)
                    End If

                    If HoopJ(i, MyN) < MinValue Then
                        MinValue = HoopJ(i, MyN)
                        MinElv = EL(i)
                    End If

                    If HoopJ(i, MyN) > MaxValue Then
                        MaxValue = HoopJ(i, MyN)
                        MaxElv = EL(i)
                    End If

                Next

                'Calculate X and Y locations
                WelvavelPos = Yo + (MyG.Ymax - MinElv) * WelvavelPosY
                ' Label position is computed in pixels: X is CustomLocation.X plus value times
                ' SCLDraw, and Y is Yo plus (Ymax minus elevation) times ScaleY. For example, Yo
                ' 20, Ymax 0, elevation -5 and ScaleY 10 give Y = 70. Assigning to Integer rounds
                ' each result.
                WelvavelPosX1 = MyGS.CustomLocation.X + (MinValue * SCLDraw)

                ' The negative label is measured so that its right edge sits 5 px left of the
                ' point. Shifting up 7 px roughly centres the text on the elevation.
                If MinValue < 0 Then
                    ' The value is rounded to DecimalR = 1 place, so -3.46 prints as -3.5 followed
                    ' by the unit.
                    sometxt = Round(MinValue, DecimalR) & " " & WelvavelU
                    Dim tsf1 As SizeF
                    tsf1 = g.MeasureString(sometxt, MyFont)
                    g.DrawString(sometxt, MyFont, STLBrushF, WelvavelPosX1 - 5 - tsf1.Width, WelvavelPos - 7)
                End If

                WelvavelPos = Yo + (MyG.Ymax - MaxElv) * WelvavelPosY
                WelvavelPosX1 = MyGS.CustomLocation.X + (MaxValue * SCLDraw)

                ' The positive label starts 5 px to the right of the point, so it extends away
                ' from the diagram.
                If MaxValue > 0 Then
                    sometxt = Round(MaxValue, DecimalR) & " " & WelvavelU
                    g.DrawString(sometxt, MyFont, STLBrushF, WelvavelPosX1 + 5, WelvavelPos - 7)
                End If

            End If

            Mypen.Dispose()
            STLBruh.Dispose()
            STLBrushF.Dispose()

        End Sub

        Public Sub Draw_MomentRatio(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallElement, MyG As GraphSetting,
                                    Xo As Double, Yo As Double,
                                    ByRef MyFont As Font, ByRef WallSections() As Wall)

            ' Paints one coloured band per elevation interval showing the moment ratio |M| /
            ' capacity. Capacity is taken from MultR when the moment is zero or negative and from
            ' MultL when it is positive. Bands are drawn only when MyG.ReverseY is true.
            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.Black) With {.Width = 2}
            Dim StuffP1 As Integer, StuffP2 As Integer, StuffP3 As Integer, StuffP4 As Integer, StuffP5 As Integer, StuffP6 As Integer, StuffP7 As Integer, StuffP8 As Integer
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)

            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY

            Dim TVar As SolidBrush = New SolidBrush(Color.Blue)
            Dim DBL1 As Double, DBL2 As Double, MaxVal As Double
            Dim DBL3 As Double
            Dim DecimalR As Integer = 1

            Dim t As Double
            Dim MaxElv As Double = MyWW.Top
            Dim MaxValue As Double = 0
            ' The band width uses the section's W, not S.
            t = WallSections(MyWW.WallProperty(MyN)).W

            If MyG.ReverseY Then
                'for simple value elements
                Dim gp As New Drawing2D.GraphicsPath()

                'Create Sbuffer Zones (X positions)
                StuffP8 = Xo + ((MyWW.X - MyG.Xmin) * WelvavelPosX)
                ' The left edge of each band is the element's X mapped into pixels. StuffP2 is the
                ' right edge, used later to place the label.
                StuffP1 = StuffP8
                StuffP7 = StuffP1
                StuffP2 = StuffP1 + t * WelvavelPosX

                ' StuffP3 holds the top pixel of the current band, starting at node 0. Each band
                ' spans from the previous node down to node i.
                StuffP3 = Yo + (MyG.Ymax - MyWW.EL(0)) * WelvavelPosY
                ' Width is at least 1 px, so a very thin section still shows.
                StuffP6 = Max(t * WelvavelPosX, 1)

                'calculate each thickness zone
                For i = 1 To (MyWW.EL.GetUpperBound(0))
                    StuffP4 = Yo + (MyG.Ymax - MyWW.EL(i)) * WelvavelPosY
                    ' Height is at least 3 px so short intervals stay visible. The fill adds 1 px
                    ' so neighbouring bands overlap without gaps.
                    StuffP5 = Max(Math.Abs(StuffP3 - StuffP4), 3)

                    Try
                        ' Example: MI = -120 with MultR = 400 gives 0.3, and MI = 50 with MultL =
                        ' 200 gives 0.25. Double division by a zero capacity does not throw; it
                        ' yields Infinity or NaN, which is passed on to interpolatedColor.
                        If MyWW.MI(i, MyN) <= 0 Then
                            DBL1 = Math.Abs(MyWW.MI(i, MyN) / MyWW.MultR(i, MyN))
                        Else
                            DBL1 = Math.Abs(MyWW.MI(i, MyN) / MyWW.MultL(i, MyN))
                        End If

                        If MyWW.MJ(i, MyN) <= 0 Then
                            DBL2 = Math.Abs(MyWW.MJ(i, MyN) / MyWW.MultR(i, MyN))
                        Else
                            DBL2 = Math.Abs(MyWW.MJ(i, MyN) / MyWW.MultL(i, MyN))
                        End If

                        ' The band colour comes from the I-end ratio, while the labelled maximum
                        ' tracks the larger of the I-end and J-end ratios.
                        If Show_MinMax = True Then
                            ' Because the loop starts at 1, node 0's ratios are never considered.
                            ' When no ratio exceeds 0, the label falls back to MyWW.Top.
                            If DBL1 > MaxValue Then
                                MaxElv = MyWW.EL(i)
                                MaxValue = DBL1
                            End If
                            If DBL2 > MaxValue Then
                                MaxElv = MyWW.EL(i)
                                MaxValue = DBL2
                            End If
                        End If

                        ' The colour uses the I-end ratio rounded to one decimal, so ratios such
                        ' as 0.27 and 0.34 both map to the 0.3 colour.
                        DBL3 = Math.Round(DBL1, 1)

                        TVar.Color = interpolatedColor(DBL3)
                    Catch ex As Exception
                        ' Any exception while computing the ratio or colour paints that band red
                        ' instead of aborting the whole diagram.
                        TVar.Color = Color.Red
                    End Try



                    g.FillRectangle(TVar, StuffP7, StuffP3, StuffP6, StuffP5 + 1)
                    ' This band's bottom becomes the next band's top, so bands stay contiguous
                    ' down the wall.
                    StuffP3 = StuffP4
                Next

                If Show_MinMax = True Then
                    ' The maximum label sits 5 px right of the band and 5 px above the elevation
                    ' of the maximum. It shows three decimals.
                    StuffP4 = Yo + (MyG.Ymax - MaxElv) * WelvavelPosY - 5
                    Dim sometxt As String = Round(MaxValue, 3)
                    g.DrawString(sometxt, MyFont, STLBruh, StuffP2 + 5, StuffP4)
                End If
                ' The path object is created and disposed without being drawn.
                gp.Dispose()

            End If

            Mypen.Dispose()
            STLBruh.Dispose()
            STLBrushF.Dispose()
            TVar.Dispose()

        End Sub
        Public Sub Draw_CombinedRatio(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallElement, MyG As GraphSetting,
                                      Xo As Double, Yo As Double,
                                      ByRef MyFont As Font, ByRef WallSections() As Wall)

            ' Uses the same band layout as Draw_MomentRatio, with each interval coloured by
            ' StressCheck at node i rounded to one decimal. Bands are drawn only when MyG.ReverseY
            ' is true.
            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.Black) With {.Width = 2}
            Dim StuffP1 As Integer, StuffP2 As Integer, StuffP3 As Integer, StuffP4 As Integer, StuffP5 As Integer, StuffP6 As Integer, StuffP7 As Integer, StuffP8 As Integer
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)
            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY
            Dim TVar As SolidBrush = New SolidBrush(Color.Blue)
            Dim DBL1 As Double, DBL2 As Double, MaxVal As Double
            Dim DBL3 As Double
            Dim DecimalR As Integer = 1

            Dim t As Double
            t = WallSections(MyWW.WallProperty(MyN)).W
            If MyG.ReverseY Then
                'for simple value elements
                Dim gp As New Drawing2D.GraphicsPath()

                'Create Sbuffer Zones (X positions)
                StuffP8 = Xo + ((MyWW.X - MyG.Xmin) * WelvavelPosX)
                StuffP1 = StuffP8
                StuffP7 = StuffP1
                StuffP2 = StuffP1 + t * WelvavelPosX

                StuffP3 = Yo + (MyG.Ymax - MyWW.EL(0)) * WelvavelPosY
                StuffP6 = Max(t * WelvavelPosX, 1)

                'calculate each thickness zone
                For i = 1 To (MyWW.EL.GetUpperBound(0))
                    StuffP4 = Yo + (MyG.Ymax - MyWW.EL(i)) * WelvavelPosY
                    StuffP5 = Max(Math.Abs(StuffP3 - StuffP4), 3)

                    Try
                        ' For example, StressCheck 0.86 is rounded to 0.9 before the colour
                        ' lookup. An exception in this step colours the band red.
                        DBL1 = Math.Round(MyWW.StressCheck(i, MyN), 1)
                        TVar.Color = interpolatedColor(DBL1)
                    Catch ex As Exception
                        TVar.Color = Color.Red
                    End Try

                    ' The 3 px minimum height and 1 px overlap keep short intervals visible and
                    ' gapless.
                    g.FillRectangle(TVar, StuffP7, StuffP3, StuffP6, StuffP5 + 1)
                    StuffP3 = StuffP4
                Next

                If Show_MinMax = True Then
                    Dim MaxElv As Double = MyWW.Top
                    Dim MaxValue As Double = 0
                    ' Unlike the band loop, this scan includes node 0. Only values above 0 count,
                    ' and MaxElv stays at MyWW.Top otherwise.
                    For i = 0 To MyWW.EL.GetUpperBound(0)
                        If MyWW.StressCheck(i, MyN) > MaxValue Then
                            MaxElv = MyWW.EL(i)
                            MaxValue = MyWW.StressCheck(i, MyN)
                        End If
                    Next
                    ' The label is placed 5 px above the maximum's elevation and 5 px right of the
                    ' band, rounded to three decimals.
                    StuffP4 = Yo + (MyG.Ymax - MaxElv) * WelvavelPosY - 5
                    Dim sometxt As String = Round(MaxValue, 3)
                    g.DrawString(sometxt, MyFont, STLBruh, StuffP2 + 5, StuffP4)
                End If
                gp.Dispose()

            End If

            Mypen.Dispose()
            STLBruh.Dispose()
            STLBrushF.Dispose()
            TVar.Dispose()

        End Sub

        ''' <summary>
        ''' Uses the same band layout as the other ratio bands, coloured by StressCheckV for stage
        ''' MyN. Bands are drawn only when MyG.ReverseY is true.
        ''' </summary>
        Public Sub Draw_ShearRatio(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallElement, MyG As GraphSetting,
                                   Xo As Double, Yo As Double,
                                   ByRef MyFont As Font, ByRef WallSections() As Wall)

            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.Black) With {.Width = 2}
            Dim StuffP1 As Integer, StuffP2 As Integer, StuffP3 As Integer, StuffP4 As Integer, StuffP5 As Integer, StuffP6 As Integer, StuffP7 As Integer, StuffP8 As Integer
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)
            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY
            Dim TVar As SolidBrush = New SolidBrush(Color.Blue)
            Dim DBL1 As Double, DBL2 As Double, MaxVal As Double
            Dim DBL3 As Double
            Dim DecimalR As Integer = 1

            Dim t As Double
            t = WallSections(MyWW.WallProperty(MyN)).W

            If MyG.ReverseY Then
                'for simple value elements
                Dim gp As New Drawing2D.GraphicsPath()

                'Create Sbuffer Zones (X positions)
                StuffP8 = Xo + ((MyWW.X - MyG.Xmin) * WelvavelPosX)
                StuffP1 = StuffP8
                StuffP7 = StuffP1
                StuffP2 = StuffP1 + t * WelvavelPosX

                StuffP3 = Yo + (MyG.Ymax - MyWW.EL(0)) * WelvavelPosY
                StuffP6 = Max(t * WelvavelPosX, 1)

                'calculate each thickness zone
                For i = 1 To (MyWW.EL.GetUpperBound(0))
                    StuffP4 = Yo + (MyG.Ymax - MyWW.EL(i)) * WelvavelPosY
                    StuffP5 = Max(Math.Abs(StuffP3 - StuffP4), 3)

                    Try
                        ' The raw shear ratio is rounded to one decimal only for the colour
                        ' lookup. The label below uses three decimals.
                        DBL1 = MyWW.StressCheckV(i, MyN)
                        DBL3 = Math.Round(DBL1, 1)
                        TVar.Color = interpolatedColor(DBL3)
                    Catch ex As Exception
                        TVar.Color = Color.Red
                    End Try


                    ' Each band spans from the previous node to node i, with at least 3 px height
                    ' plus a 1 px overlap.
                    g.FillRectangle(TVar, StuffP7, StuffP3, StuffP6, StuffP5 + 1)
                    StuffP3 = StuffP4
                Next

                If Show_MinMax = True Then
                    Dim MaxElv As Double = MyWW.Top
                    Dim MaxValue As Double = 0
                    For i = 0 To MyWW.EL.GetUpperBound(0)
                        ' The strict comparison keeps the first node reaching the maximum. Ratios
                        ' that are never above 0 leave the label at MyWW.Top with value 0.
                        If MyWW.StressCheckV(i, MyN) > MaxValue Then
                            MaxElv = MyWW.EL(i)
                            MaxValue = MyWW.StressCheckV(i, MyN)
                        End If
                    Next
                    StuffP4 = Yo + (MyG.Ymax - MaxElv) * WelvavelPosY - 5
                    Dim sometxt As String = Round(MaxValue, 3)
                    ' The label goes right of the band's right edge (StuffP2) so it does not cover
                    ' the colour.
                    g.DrawString(sometxt, MyFont, STLBruh, StuffP2 + 5, StuffP4)
                End If
                gp.Dispose()

            End If

            Mypen.Dispose()
            STLBruh.Dispose()
            STLBrushF.Dispose()
            TVar.Dispose()

        End Sub

        Public Sub Draw_WallCombinedRatioDiagram(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallElement, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double,
                                          ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font)


            ' Plots StressCheck for MyN as a line graph instead of bands, using thickness 1, a
            ' blank unit and three decimals. Nothing is drawn unless MyG.ReverseY is true.
            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.Black) With {.Width = 2}
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)

            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY

            Dim MyMi As Integer, MyMj As Integer
            Dim MyMaxi As Double, MyMinj As Double
            Dim WelvavelU As String
            Dim DecimalR As Integer = 3

            Dim TVar As SolidBrush = New SolidBrush(Color.Blue)


            If MyG.ReverseY Then

                If Show_MinMax Then

                    ' With both limits at 0, MyMj becomes the last node with a positive ratio and
                    ' MyMi the last with a negative one. Both stay 0 otherwise.
                    MyMaxi = 0
                    MyMinj = 0

                    For i = 0 To MyWW.EL.GetUpperBound(0)
                        If MyWW.StressCheck(i, MyN) > MyMaxi Then MyMj = i
                        If MyWW.StressCheck(i, MyN) < MyMinj Then MyMi = i
                    Next

                End If

                WelvavelU = " "
                ' ValuesP is sized from StressCheck but filled up to P's upper bound, so the two
                ' arrays must have the same first-dimension length.
                i = MyWW.StressCheck.GetUpperBound(0)

                Dim ValuesP((i), 0) As Double
                For j = 0 To MyWW.P.GetUpperBound(0)
                    ValuesP((j), 0) = MyWW.StressCheck(j, MyN)
                Next

                ' Uses the StressCombinedRatio settings for the line, while the custom type comes
                ' from the Force entry and the fill brush from the Moment entry.
                Draw_NewSinglePointGraph(g, 0, ValuesP, MyWW.EL, 1, MyG, DrawResultsSettings(eResults.StressCombinedRatio), SCLDraw _
                                        , MyWW.X, Xo, Yo, Show_MinMax, WelvavelU, DrawResultsSettings(eResults.Force).CustomType,
                                        DrawResultsSettings(eResults.Moment).MyFillBrush,
                                        False, MyGS, DecimalR, MyFont)

            End If
            ' All four GDI objects are released on one line whether or not anything was drawn.
            Mypen.Dispose() : STLBruh.Dispose() : STLBrushF.Dispose() : TVar.Dispose()

        End Sub
        Public Sub Draw_WallShearRatioDiagram(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallElement, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double,
                                          ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font)


            ' Plots StressCheckV for MyN as a line graph with a blank unit and three decimals. It
            ' draws only when MyG.ReverseY is true.
            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.Black) With {.Width = 2}
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)

            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY

            Dim MyMi As Integer, MyMj As Integer
            Dim MyMaxi As Double, MyMinj As Double
            Dim WelvavelU As String
            Dim DecimalR As Integer = 3

            Dim TVar As SolidBrush = New SolidBrush(Color.Blue)


            If MyG.ReverseY Then

                If Show_MinMax Then

                    MyMaxi = 0
                    MyMinj = 0

                    ' MyMj and MyMi track the last node with a positive or a negative shear ratio,
                    ' starting from 0.
                    For i = 0 To MyWW.StressCheckV.GetUpperBound(0)
                        If MyWW.StressCheckV(i, MyN) > MyMaxi Then MyMj = i
                        If MyWW.StressCheckV(i, MyN) < MyMinj Then MyMi = i
                    Next

                End If

                WelvavelU = " "
                ' Sizing, filling and scanning all use StressCheckV's own bound, so ValuesP always
                ' matches that array's length. EL must have at least as many entries for the plot.
                i = MyWW.StressCheckV.GetUpperBound(0)

                Dim ValuesP((i), 0) As Double
                For j = 0 To MyWW.StressCheckV.GetUpperBound(0)
                    ValuesP((j), 0) = MyWW.StressCheckV(j, MyN)
                Next

                ' The StressShearRatio settings drive the line, with the custom type and fill
                ' brush borrowed from the Force and Moment entries.
                Draw_NewSinglePointGraph(g, 0, ValuesP, MyWW.EL, 1, MyG, DrawResultsSettings(eResults.StressShearRatio), SCLDraw _
                                        , MyWW.X, Xo, Yo, Show_MinMax, WelvavelU, DrawResultsSettings(eResults.Force).CustomType,
                                        DrawResultsSettings(eResults.Moment).MyFillBrush,
                                        False, MyGS, DecimalR, MyFont)

            End If
            ' The GDI objects are disposed on every path through the method.
            Mypen.Dispose() : STLBruh.Dispose() : STLBrushF.Dispose() : TVar.Dispose()

        End Sub
        Public Sub Draw_WallMomentRatioDiagram(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallElement, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double,
                                          ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font)


            ' Plots StressCheckM for MyN as a line graph with a blank unit and three decimals. It
            ' draws only when MyG.ReverseY is true.
            Dim i As Integer, j As Integer, k As Integer

            Dim Mypen As New Pen(Color.Black) With {.Width = 2}
            Dim STLBruh As New SolidBrush(Color.Black)
            Dim STLBrushF As New SolidBrush(Color.Black)

            Dim WelvavelPosX As Double = MyG.ScaleX
            Dim WelvavelPosY As Double = MyG.ScaleY

            Dim MyMi As Integer, MyMj As Integer
            Dim MyMaxi As Double, MyMinj As Double
            Dim WelvavelU As String
            Dim DecimalR As Integer = 3

            Dim TVar As SolidBrush = New SolidBrush(Color.Blue)


            If MyG.ReverseY Then

                If Show_MinMax Then

                    MyMaxi = 0
                    MyMinj = 0

                    ' The scan runs over EL's bound, so StressCheckM needs at least as many rows
                    ' as EL.
                    For i = 0 To MyWW.EL.GetUpperBound(0)
                        If MyWW.StressCheckM(i, MyN) > MyMaxi Then MyMj = i
                        If MyWW.StressCheckM(i, MyN) < MyMinj Then MyMi = i
                    Next

                End If

                WelvavelU = " "
                ' ValuesP is sized from StressCheckM but filled over EL's range. Equal lengths
                ' keep every row defined.
                i = MyWW.StressCheckM.GetUpperBound(0)

                Dim ValuesP((i), 0) As Double
                For j = 0 To MyWW.EL.GetUpperBound(0)
                    ValuesP((j), 0) = MyWW.StressCheckM(j, MyN)
                Next

                ' The StressMomentRatio settings drive the line, with the custom type from Force
                ' and the fill brush from Moment.
                Draw_NewSinglePointGraph(g, 0, ValuesP, MyWW.EL, 1, MyG, DrawResultsSettings(eResults.StressMomentRatio), SCLDraw _
                                        , MyWW.X, Xo, Yo, Show_MinMax, WelvavelU, DrawResultsSettings(eResults.Force).CustomType,
                                        DrawResultsSettings(eResults.Moment).MyFillBrush,
                                        False, MyGS, DecimalR, MyFont)

            End If
            ' Releases the pen and brushes created at the start of the method.
            Mypen.Dispose() : STLBruh.Dispose() : STLBrushF.Dispose() : TVar.Dispose()

        End Sub

    End Class


End Module
End Namespace
