' Draws depth profiles of estimated soil parameters beside a boring log, and histograms of a
' parameter's statistical distribution with normal and cumulative curves overlaid. SetDSETS must
' run on the current estimation sets before drawing. It fills the shared DSETS and MyListRef lists
' in the order that SetListOfEquations produces. DrawDepthGraphPointGraph and DrawLegendFull then
' find each equation's mark style by its position in that order. The Show_ flags decide which
' parameter graphs DrawOnDS places left to right, and which equation families stay in the legend.
' DrawCustomForReport lays out a fixed report page: boring table, optional SPT column, then the
' chosen parameter graphs.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014

    Module MOD_SoilStatisticalGraphs

        ''' <summary>
        ''' Holds only shared members, so the colours, flags and series lists act as one global
        ''' drawing state for every caller.
        ''' </summary>
        Public Class SoilStatisticalDrawGraph

            ''' <summary>
            ''' Category colours, chosen by equation reference range in SetDataSeriesSettings. They
            ''' become the pen of every mark in that category, and the fill whenever the
            ''' per-equation KnownColor lookup does not replace it.
            ''' </summary>
            Public Shared Color_Su As Color = Color.Red
            Public Shared Color_FR As Color = Color.DarkOrange
            Public Shared Color_G As Color = Color.Blue
            Public Shared Color_E As Color = Color.DarkGreen
            Public Shared Color_DR As Color = Color.DarkBlue
            Public Shared Color_e50 As Color = Color.DarkMagenta
            Public Shared Color_Kreese As Color = Color.Magenta

            ''' <summary>
            ''' One DataSeriesSettings per distinct equation reference, in the same order as
            ''' MyListRef. Index k here describes the equation at MyListRef(k).
            ''' </summary>
            Public Shared DSETS As New List(Of DataSeriesSettings)
            ''' <summary>
            ''' The equation list that DSETS was built from. DrawLegendFull turns equation
            ''' references into DSETS indices with IndexOf on this list.
            ''' </summary>
            Public Shared MyListRef As New List(Of Integer)

            ''' <summary>
            ''' Each flag enables one parameter graph in DrawOnDS. The friction, density, Su and E
            ''' flags also filter the legend in DrawLegendFull.
            ''' </summary>
            Public Shared Show_Estimate_Density As Boolean = False
            Public Shared Show_Estimate_Friction As Boolean = False
            Public Shared Show_Estimate_Su As Boolean = False
            Public Shared Show_Estimate_E As Boolean = False
            Public Shared Show_Estimate_DR As Boolean = False
            Public Shared Show_Estimate_e50 As Boolean = False
            Public Shared Show_Estimate_kReese As Boolean = False
            Public Shared Show_Estimate_OCR As Boolean = False
            Public Shared Show_Estimate_BOND As Boolean = False
            ''' <summary>
            ''' When set, every plotted mark gets its value, rounded to three decimals, written 10
            ''' px to its right.
            ''' </summary>
            Public Shared Show_PointValues As Boolean = False

            ''' <summary>
            ''' Legend position code handed to DrawLegendBase, where only codes 0 and 3 set a
            ''' location. With ReverseY, 3 puts the box at the lower right of the view. A
            ''' non-negative MyLegendLocate passed to DrawOnDS overrides it.
            ''' </summary>
            Public Shared Show_LegendPosition As Integer = 3
            Public Shared Show_Legend As Boolean = True

            ''' <summary>
            ''' True when any of the nine estimate flags is set. Show_PointValues and the legend
            ''' flag are not counted, so they alone never make a result displayable.
            ''' </summary>
            Public Shared Function ResultTobeDisplayed() As Boolean
                If Show_Estimate_Density = True Then Return True
                If Show_Estimate_E = True Then Return True
                If Show_Estimate_Friction = True Then Return True
                If Show_Estimate_Su = True Then Return True
                If Show_Estimate_DR = True Then Return True
                If Show_Estimate_e50 = True Then Return True
                If Show_Estimate_kReese = True Then Return True
                If Show_Estimate_OCR = True Then Return True
                If Show_Estimate_BOND = True Then Return True
                Return False
            End Function

            ''' <summary>
            ''' Builds its own vertical scale from the project extents and draws the boring table
            ''' 150 px wide. If an SPT record is selected, it adds a Y axis and the SPT graph. It
            ''' then splits the remaining width evenly among the item types in ListItemsPlot, each
            ''' drawn by DrawDepthGraph.
            ''' </summary>
            Public Shared Sub DrawCustomForReport(ByRef gr As Graphics, ByRef DS As DesignSection, ByRef S As List(Of SoilEstimationSet), ByRef Xo As Integer, ByRef Yo As Integer, ByRef B As Boring, ByRef BoringIndex As Integer, ByRef iSPT As Integer, ByRef MySPT As List(Of SPT_Record), ByRef MyGraphWidth As Integer,
                              ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyFontC As Font, ByRef AddTitleY As Integer, ByRef ShowTransparentB As Boolean, ByRef TransLevel As Integer, ByRef ListItemsPlot As List(Of Integer), ByRef SoilType As Integer, ByRef Soils As List(Of Soil))

                Dim GSet As New GraphSetting
                GSet.TickSizeY = 10
                GSet.TickSizeYmin = 8
                GSet.TickSizeX = 10
                GSet.TickSizeXmin = 8

                GSet.XaxisPen = Pens.Black
                GSet.YaxisPen = Pens.Black
                GSet.MajorGridPenY = Pens.Black
                GSet.MinorGridPenY = Pens.DarkGray
                GSet.MajorGridY = 10
                GSet.MinorGridY = 5
                ' Unit systems above 1 use a finer elevation grid: majors every 5 and minors every
                ' 1, instead of 10 and 5.
                If DS.ProjectInfo.UnitSystem > 1 Then
                    GSet.MajorGridY = 5
                    GSet.MinorGridY = 1
                End If
                GSet.UseMajorTickY = True
                GSet.UseMinorTickY = True
                GSet.Xmax = DS.ProjectInfo.Right
                GSet.Xmin = DS.ProjectInfo.Left

                GSet.Ymax = DS.ProjectInfo.Top
                GSet.Ymin = DS.ProjectInfo.Bottom
                ' Rounds the top elevation up to a major grid line. With Top = 23 and grid 10,
                ' Int(2.3)*10 = 20 is below 23, so Ymax becomes 30.
                GSet.Ymax = Int(GSet.Ymax / GSet.MajorGridY) * GSet.MajorGridY
                If GSet.Ymax < DS.ProjectInfo.Top Then GSet.Ymax = GSet.Ymax + GSet.MajorGridY
                ' Int floors toward negative infinity, so a negative bottom rounds down. Bottom =
                ' -17 gives Int(-1.7)*10 = -20, which is not above -17 and is kept.
                GSet.Ymin = Int(GSet.Ymin / GSet.MajorGridY) * GSet.MajorGridY
                If GSet.Ymin > DS.ProjectInfo.Bottom Then GSet.Ymin = GSet.Ymin - GSet.MajorGridY

                GSet.UseAutoScale = True
                GSet.ReverseY = True
                ' ReverseY makes elevation fall downward on screen. The available height removes
                ' Yo and a 20 px margin so the scale fits below the title area.
                SetDrawingScales(GSet, MyWidth, MyHeight - Yo - 20, 20, 0)
                GSet.Ytitle = DS.ProjectInfo.UnitL

                Dim WWB As Integer = 150
                Dim WSPT As Integer = 150
                DrawDeepEX2D.DrawBoringSectionTableCustomX(gr, B, GSet, Xo, Yo, ShowTransparentB, TransLevel, MyFont, MyFontC, WWB, Soils, DS.ProjectInfo)

                Dim myXO As Integer = 35
                ' ix is the running left edge of the next column: the boring table's 150 px plus a
                ' 35 px gap.
                Dim ix As Integer = Xo + WWB + myXO
                Dim ixt As Integer
                ' The SPT column is drawn only for a non-null list and a non-negative index.
                ' Otherwise the parameter graphs start right after the boring table.
                If MySPT IsNot Nothing And iSPT >= 0 Then
                    DrawYAxis(gr, ix, Yo, GSet, MOD_DrawDeepEX2D.MyFontLarge, MOD_DrawDeepEX2D.MyFontLarge, 0)
                    ' Shifts 20 px past the Y axis just drawn, then reserves the SPT width plus a
                    ' 35 px gap.
                    ix = ix + 20
                    ixt = ix
                    MySPT(iSPT).DrawSPTgraph(gr, DS.ProjectInfo, GSet.ScaleY, MySPT(iSPT).TopEL, Xo, Yo, MOD_DrawDeepEX2D.MyFontLarge, MOD_DrawDeepEX2D.MyFontLarge,
                     WSPT, GSet, DS, AddTitleY, ixt)
                    ix = ix + WSPT + 35
                End If

                Dim ly1 As Integer = 100
                ' Pixel row of the elevation stored in MyLayers(1), measured down from the project
                ' top. DrawDepthGraph places its X axis relative to this row.
                Dim yp1 As Integer = Yo + (DS.ProjectInfo.Top - B.MyLayers(1).EL) * GSet.ScaleY
                ' Each graph gets an equal share of the remaining width minus the 35 px gap. With
                ' MyWidth 1200, Xo 0 and an SPT column, ix is 390. Three items give (1200-390)/3 =
                ' 270, so each graph is 235 px wide and the cursor steps 270 px.
                ly1 = (MyWidth - ix) / ListItemsPlot.Count
                ly1 = ly1 - myXO
                For Each ii As Integer In ListItemsPlot
                    ' OptDrawDepth False plots points by elevation z. OptSetScaleToAllBorings True
                    ' and MaxValue -1 leave the X range to the data.
                    DrawDepthGraph(gr, ly1, S, ii, BoringIndex, DSETS, GSet, False, True, ix, yp1, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilType, -1)
                    ix += ly1 + myXO

                Next

            End Sub

            ''' <summary>
            ''' Draws one depth graph per enabled Show_ flag on an existing section view, in the
            ''' fixed order DR, density, friction, Su, E, e50, kReese, OCR, BOND. Each graph is ly
            ''' wide and separated by 50 px; the legend is drawn afterwards.
            ''' </summary>
            Public Shared Sub DrawOnDS(ByRef gr As Graphics, ByRef DS As DesignSection, ByRef S As List(Of SoilEstimationSet), ByRef MyLocalGR As GraphSetting,
                                        ByRef Xo As Integer, ByRef Yo As Integer, ByRef XPixelStart As Integer, ByRef B As List(Of Boring), ByRef MyGraphWidth As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef AddTitleY As Integer, ByRef SoilTypeIndex As Integer, Optional ByVal MyLegendLocate As Integer = -1)

                ' An empty estimation list draws nothing, not even a legend.
                If S.Count = 0 Then Exit Sub
                Dim ly As Integer = 150
                ' Graph width defaults to 150 px unless the caller supplies a positive width.
                If MyGraphWidth > 0 Then ly = MyGraphWidth

                ' Pixel size of the whole project view. DrawLegendBase uses it to place the legend
                ' against the view's right and bottom edges.
                Dim w1 As Integer = (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * MyLocalGR.ScaleX
                Dim h1 As Integer = (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * MyLocalGR.ScaleY

                Dim XPIXELDRAW As Integer = XPixelStart
                Dim XpixSep As Integer = 50

                Dim BoringIndex As Integer = DS.BoringIndex
                ' Row of the first-layer elevation of the section's boring. It uses this view's
                ' Ymax rather than the project top, so it matches the caller's existing scale.
                Dim YPixelDraw As Integer = Yo + (MyLocalGR.Ymax - B(BoringIndex).MyLayers(1).EL) * MyLocalGR.ScaleY

                If Show_Estimate_DR = True Then
                    ' DR is ItemType 5, whose lower limit DrawDepthGraph forces to 0. The MaxValue
                    ' of 100 here fixes its axis at 0 to 100.
                    DrawDepthGraph(gr, ly, S, 5, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, 100)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_Density = True Then
                    DrawDepthGraph(gr, ly, S, 2, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_Friction = True Then
                    DrawDepthGraph(gr, ly, S, 0, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_Su = True Then
                    DrawDepthGraph(gr, ly, S, 1, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_E = True Then
                    DrawDepthGraph(gr, ly, S, 4, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_e50 = True Then
                    DrawDepthGraph(gr, ly, S, 6, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_kReese = True Then
                    DrawDepthGraph(gr, ly, S, 7, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_OCR = True Then
                    DrawDepthGraph(gr, ly, S, 8, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If
                If Show_Estimate_BOND = True Then
                    DrawDepthGraph(gr, ly, S, 9, BoringIndex, DSETS, MyLocalGR, False, True, XPIXELDRAW, YPixelDraw, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, -1)
                    XPIXELDRAW = XPIXELDRAW + ly + XpixSep
                End If

                ' The legend takes Show_LegendPosition unless the caller passed a non-negative
                ' position.
                If Show_Legend = True Then
                    Dim yy As Integer = Show_LegendPosition
                    If MyLegendLocate >= 0 Then yy = MyLegendLocate
                    DrawLegendFull(gr, S, Xo, Yo, MyLocalGR, DSETS, w1, h1, yy)
                End If

            End Sub
            ''' <summary>
            ''' Collects the distinct equation references from S and removes those of the friction,
            ''' density, Su and elasticity families whose flags are off. It maps the rest to DSETS
            ''' indices through MyListRef and hands them to DrawLegendBase. Equations of other
            ''' families are not filtered here.
            ''' </summary>
            Public Shared Sub DrawLegendFull(ByRef gr As Graphics, ByRef S As List(Of SoilEstimationSet), ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyLocalGR As GraphSetting, ByRef MyDS As List(Of DataSeriesSettings), ByRef MyViewWidth As Integer, ByRef MyViewHeight As Integer, ByRef MyLegendLocate As Integer)
                Dim LEQ As New List(Of Integer)
                LEQ = SetListOfEquations(S)
                If LEQ.Count = 0 Then Exit Sub
                Dim found As Boolean = True
                ' A list cannot be changed inside its own For Each. So each removal exits the For
                ' and restarts the scan, and the loop ends after a full pass removes nothing.
                Do While found = True
                    found = False
                    For Each cit As Integer In LEQ
                        If Show_Estimate_Friction = False Then
                            If MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfFrictionEquations().Contains(cit) = True Then
                                LEQ.Remove(cit)
                                found = True
                                Exit For
                            End If

                        End If
                        If Show_Estimate_Density = False Then
                            If MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfDensityEquations().Contains(cit) = True Then
                                LEQ.Remove(cit)
                                found = True
                                Exit For
                            End If
                        End If
                        If Show_Estimate_Su = False Then
                            If MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfSuEquations().Contains(cit) = True Then
                                LEQ.Remove(cit)
                                found = True
                                Exit For
                            End If
                        End If
                        If Show_Estimate_E = False Then
                            If MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfElasticityEquations().Contains(cit) = True Then
                                LEQ.Remove(cit)
                                found = True
                                Exit For
                            End If
                        End If
                    Next
                Loop
                ' Nothing is drawn when every equation was filtered out.
                If LEQ.Count = 0 Then Exit Sub
                Dim newLEQ As New List(Of Integer)
                For Each ii As Integer In LEQ
                    ' References absent from MyListRef are dropped, for example when S changed
                    ' after SetDSETS last ran, so DSETS is never indexed past its entries.
                    Dim k1 As Integer = MyListRef.IndexOf(ii)
                    If k1 >= 0 Then newLEQ.Add(k1)
                Next
                DrawLegendBase(gr, Xo, Yo, MyLocalGR, MyDS, MyViewWidth, MyViewHeight, newLEQ, MyLegendLocate)
            End Sub
            ''' <summary>
            ''' Sizes a white, black-framed legend box to the widest title and the number of rows,
            ''' places it by position code, and draws one mark and title per DSETS index in LEQ.
            ''' </summary>
            Public Shared Sub DrawLegendBase(ByRef g As Graphics, ByVal Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, ByRef MyD As List(Of DataSeriesSettings), ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef LEQ As List(Of Integer), ByRef MyLegendLocate As Integer)

                Dim i As Integer
                Dim LX As Integer
                Dim LY As Integer
                Dim myPIX As Integer
                Dim MyPIY As Integer
                Dim myPIY1 As Integer
                Dim NewPen As New Pen(Color.Black)
                Dim fullScX As Double = MyG.ScaleX
                Dim fullScY As Double = MyG.ScaleY
                Dim MyRefFont As New Font("Arial", 8, FontStyle.Regular)
                Dim MyClr As New SolidBrush(Color.Black)
                Dim MyClrB As New SolidBrush(Color.White)
                'find max width of legend
                Dim ii As Integer
                Dim i1 As Integer
                Dim MyLegendItem As Integer
                Dim myLegendWidth As Integer = 0
                For ii = 0 To LEQ.Count - 1
                    ' Each row needs its title width plus 30 px for the mark column; the box is at
                    ' least 60 px wide.
                    myLegendWidth = Math.Max(myLegendWidth, g.MeasureString(MyD(LEQ(ii)).Title, MOD_DrawDeepEX2D.MyFontSmall).Width + 30)
                Next

                myLegendWidth = Math.Max(myLegendWidth, 60)
                ' Row pitch is 1.2 font heights plus 10 px padding. Four rows with a 12 px font
                ' give 4*12*1.2+10 = 67.6, stored as 68.
                Dim myLegendHeight As Integer = (LEQ.Count - 1 + 1) * MOD_DrawDeepEX2D.MyFontSmall.GetHeight(g) * 1.2 + 10

                Select Case MyLegendLocate
                    Case 0 'top right corner
                        ' Right-aligns the box 50 px inside the view's right edge.
                        LX = Xo + MyWidth - myLegendWidth - 50
                        If MyG.ReverseY = True Then
                            ' With Y reversed, the box sits 60 px below the view top. Otherwise LY
                            ' works out to MyHeight + 10.
                            LY = Yo + 60
                        Else
                            LY = Yo + (MyHeight - Yo) + 10
                        End If

                    ' Codes 1 and 2, and any code not listed, set no position, so LX and LY stay
                    ' at their initial 0.
                    Case 1


                    Case 2

                    Case 3
                        LX = Xo + MyWidth - myLegendWidth - 50
                        If MyG.ReverseY = True Then
                            ' Lower right: the box's bottom edge sits 60 px above the view bottom
                            ' when Y is reversed. Otherwise it sits just above Yo.
                            LY = Yo + MyHeight - 60 - myLegendHeight
                        Else
                            LY = Yo - myLegendHeight - 10
                        End If

                End Select

                ' The 2 px frame pen is disposed right after the border. NewPen is then only
                ' pointed at series pens, which belong to DSETS and are not disposed here.
                NewPen.Width = 2
                g.FillRectangle(MyClrB, LX, LY, myLegendWidth, myLegendHeight)
                g.DrawRectangle(NewPen, LX, LY, myLegendWidth, myLegendHeight)
                NewPen.Dispose()
                ' Marks are centred 15 px into the box. myPIY1 holds an x position: titles start
                ' at LX + 30.
                myPIX = LX + 15
                MyPIY = LY + 5
                myPIY1 = LX + 25
                'draw values
                For ii = 0 To LEQ.Count - 1
                    'draw mark
                    i1 = LEQ(ii)
                    NewPen = MyD(i1).MyPen
                    DrawSimpleMark(g, myPIX, MyPIY + 5, MyD(i1).MarkStyle, MyD(i1).UseBackColor, MyD(i1).MarkSize, MyD(i1).MyPen, MyD(i1).MyFillBrush, Nothing)

                    '---- draw text next to line
                    g.DrawString(MyD(i1).Title, MOD_DrawDeepEX2D.MyFontSmall, MyClr, myPIY1 + 5, MyPIY)
                    ' Rows advance by the same 1.2 font-height pitch used to size the box, so the
                    ' last row fits inside it.
                    MyPIY = MyPIY + MOD_DrawDeepEX2D.MyFontSmall.GetHeight(g) * 1.2
                Next
                MyRefFont.Dispose()
                MyClr.Dispose()
                MyClrB.Dispose()

            End Sub

            ''' <summary>
            ''' Must be called whenever S changes, before any drawing. Both lists come from
            ''' SetListOfEquations on the same S, which keeps DSETS index k aligned with equation
            ''' MyListRef(k).
            ''' </summary>
            Public Shared Sub SetDSETS(ByRef S As List(Of SoilEstimationSet))
                DSETS = SetDataSeriesSettings(S)
                MyListRef = SetListOfEquations(S)
            End Sub

            ''' <summary>
            ''' Builds one series style per distinct equation reference. The reference range picks
            ''' the category colour and the base offset il; the offset picks a mark shape and
            ''' possibly a fill colour. Returns Nothing, not an empty list, when S has no equations.
            ''' </summary>
            Public Shared Function SetDataSeriesSettings(ByRef S As List(Of SoilEstimationSet)) As List(Of DataSeriesSettings)
                Dim LEQ As New List(Of Integer)
                LEQ = SetListOfEquations(S)
                If LEQ.Count = 0 Then Return Nothing

                Dim EQL As New List(Of DataSeriesSettings)
                Dim EQ1 As Integer = 1
                For Each ii As Integer In LEQ 'est val
                    Dim DD As DataSeriesSettings
                    DD.Title = MOD_SoilEquationList.SoilEquationReferenceList.ReturnReferenceDescription(ii)
                    DD.UseBackColor = True
                    DD.MarkSize = 10
                    Dim il As Integer
                    ' Reference ranges set the category colour: 0-999 friction, 1000-1999 Su,
                    ' 2000-2999 G, 4000-4999 E, 5000-5999 DR, 6000 alone e50, and 6001-6999
                    ' Kreese.
                    If ii >= 2000 And ii <= 2999 Then
                        DD.BackColor = Color_G
                        DD.MyPen = New Pen(Color_G)
                        il = 2000
                    ElseIf ii >= 0 And ii <= 999 Then
                        DD.BackColor = Color_FR
                        DD.MyPen = New Pen(Color_FR)
                        il = 0
                    ElseIf ii >= 1000 And ii <= 1999 Then
                        DD.BackColor = Color_Su
                        DD.MyPen = New Pen(Color_Su)
                        il = 1000
                    ElseIf ii >= 4000 And ii <= 4999 Then
                        DD.BackColor = Color_E
                        DD.MyPen = New Pen(Color_E)
                        il = 4000
                    ElseIf ii >= 5000 And ii <= 5999 Then
                        DD.BackColor = Color_DR
                        DD.MyPen = New Pen(Color_DR)
                        il = 4998
                    ElseIf ii = 6000 Then
                        DD.BackColor = Color_e50
                        DD.MyPen = New Pen(Color_e50)
                        il = 6002
                    ElseIf ii >= 6001 And ii <= 6999 Then
                        DD.BackColor = Color_Kreese
                        DD.MyPen = New Pen(Color_Kreese)
                        il = 6000
                    End If
                    ' Mark style is the offset plus 1, taken modulo 7, with 0 mapped to 1, so
                    ' shapes cycle through 1 to 6. Reference 1008 gives 9 and then 2. Reference
                    ' 1006 gives 7, then 0, then 1. Reference 6000 with il 6002 gives -1, and -1 -
                    ' Int(-1/7)*7 = 6.
                    DD.MarkStyle = (ii - il) + 1
                    DD.MarkStyle = DD.MarkStyle - Int(DD.MarkStyle / 7) * 7
                    If DD.MarkStyle > 7 Then DD.MarkStyle = 1
                    If DD.MarkStyle = 0 Then DD.MarkStyle = 1
                    Dim i4 As Integer = ((ii - il) + 1)
                    ' When (ii - il) + 1 is a defined KnownColor, the fill takes that colour and
                    ' replaces the BackColor set in the range branch; otherwise the fill keeps the
                    ' range colour. The pen always keeps the range colour,
                    ' so the mark outline is the same for every equation in a category while the
                    ' fill changes per equation.
                    If [Enum].IsDefined(GetType(KnownColor), i4) Then DD.BackColor = System.Drawing.Color.FromKnownColor(i4)
                    ' The fill brush is created from the final BackColor, after any KnownColor
                    ' replacement.
                    DD.MyFillBrush = New SolidBrush(DD.BackColor)
                    EQL.Add(DD)
                Next
                Return EQL
            End Function

            ''' <summary>
            ''' Concatenates every set's ListEq in list order, then removes duplicates. Callers rely
            ''' on getting the same order from the same S, because that order is the index shared by
            ''' DSETS, MyListRef and EQREF.
            ''' </summary>
            Public Shared Function SetListOfEquations(ByRef S As List(Of SoilEstimationSet)) As List(Of Integer)
                Dim EQL As New List(Of Integer)
                For Each ss_selected As SoilEstimationSet In S
                    EQL.AddRange(ss_selected.ListEq)
                Next
                Mod_Math.ListRemoveDuplicates(EQL)
                Return EQL
            End Function

            ''' <summary>
            ''' Works out an X range for one ItemType from the distribution limits, rounded outward
            ''' to the standard division, then applies per-type lower limits and the optional
            ''' MaxValue. It draws the X axis 40 px plus AddTitleY above YPixelDraw and plots every
            ''' point of the matching distribution sets.
            ''' </summary>
            Public Shared Sub DrawDepthGraph(ByRef gr As Graphics, ByRef GraphWidth As Integer, ByRef S As List(Of SoilEstimationSet), ByRef ItemType As Integer, ByRef BoringIndex As Integer, ByRef DD As List(Of DataSeriesSettings), ByRef MyGR As GraphSetting, ByRef OptDrawDepth As Boolean, ByVal OptSetScaleToAllBorings As Boolean, ByRef XPixelDraw As Integer, ByRef YPixelDraw As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef AddTitleY As Integer, ByRef SoilIndex As Integer, Optional ByVal MaxValue As Double = -1)
                Dim EQREF As New List(Of Integer)
                EQREF = SetListOfEquations(S)
                If EQREF.Count = 0 Then Exit Sub
                Dim BoringIndex2 As Integer = BoringIndex
                ' The limit functions receive BoringIndex2 but do not filter on it, so the range
                ' always spans all sets. The plotted points still use the original BoringIndex.
                If OptSetScaleToAllBorings = True Then
                    BoringIndex2 = -1
                End If

                Dim MaxV As Double = ReturnMaximumGraphLimit(S, ItemType, BoringIndex2)
                Dim Minv As Double = ReturnMinGraphLimit(S, ItemType, BoringIndex2)

                Dim mydiv As Double = SoilEstimateResultsGroup.ReturnStandardDivisionValue(ItemType, MyI)
                ' MaxV is always raised to the next division, even when it is already a multiple.
                ' With division 5, both 37 and 35 become 40, while a minimum of 12 becomes 10.
                MaxV = (Int(MaxV / mydiv) + 1) * mydiv
                Minv = Int(Minv / mydiv) * mydiv
                Select Case ItemType
                    Case 0
                        ' Friction (ItemType 0) always starts at 30 or lower. A data minimum of 40
                        ' still gives an axis from 30.
                        Minv = Math.Min(Minv, 30)
                    Case 5
                        Minv = 0
                    Case 6
                        Minv = 0
                    Case 7
                        Minv = 0
                    ' Density (ItemType 2) starts no higher than 100 in unit system 1. In other
                    ' systems the cap is 15 scaled by the ratio of the g factors of unit systems 1
                    ' and UnitSystem-1.
                    Case 2
                        Dim v As Double = 100
                        If MyI.UnitSystem > 1 Then
                            v = 15
                            v = v * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
                        End If
                        Minv = Math.Min(Minv, v)
                    Case 8
                        ' OCR (ItemType 8) always starts at 1 and spans at least up to 2.
                        Minv = 1
                        MaxV = Math.Max(MaxV, 2)
                    Case 9
                        Minv = 0
                End Select
                ' A zero maximum, as when no set matches, is raised to 1 so the axis has a width.
                If MaxV = 0 Then MaxV = 1
                Dim tempGR As GraphSetting = MyGR
                tempGR.Xmin = Minv
                tempGR.Xmax = MaxV
                ' A positive MaxValue replaces only the upper limit; the lower limit computed
                ' above is kept.
                If MaxValue > 0 Then tempGR.Xmax = MaxValue
                ' Pixels per unit across the graph width. A width of 150 with a range of 10 to 40
                ' gives 5 px per unit.
                tempGR.ScaleX = GraphWidth / (tempGR.Xmax - tempGR.Xmin)
                tempGR.UseMajorGridX = True

                'grid
                tempGR.XaxisPen = New Pen(Color.Black)
                tempGR.UseMajorTickX = True
                tempGR.UseMinorTickX = True
                tempGR.MajorGridX = mydiv
                tempGR.MinorGridX = mydiv / 2
                tempGR.XaxisPen = New Pen(Color.Black)
                tempGR.XaxisPen.Width = 1
                tempGR.UseAutoScale = False
                tempGR.MajorGridPenX = New Pen(Color.DarkGray)
                tempGR.MajorGridPenX.Width = 1
                tempGR.MajorGridPenY = New Pen(Color.LightGray)
                tempGR.MajorGridPenY.Width = 1

                tempGR.MinorGridPenX = New Pen(Color.LightGray)
                tempGR.MinorGridPenX.Width = 1
                tempGR.MinorGridPenY = New Pen(Color.DarkGray)
                tempGR.MinorGridPenY.Width = 1

                tempGR.TickSizeX = 8
                tempGR.TickSizeY = 10
                ' Friction gets a minor grid line every unit, instead of half a division.
                If ItemType = 0 Then tempGR.MinorGridX = 1
                tempGR.Xtitle = SoilEstimateResultsGroup.ReturnDescription(ItemType, MyI)

                'draw x axis
                Dim YPIXELDRAW1 As Integer = YPixelDraw
                ' The axis is raised 40 px plus the extra title height above the first-layer row,
                ' so the title clears the points below.
                DrawXAxis(gr, XPixelDraw, YPIXELDRAW1 - 40 - AddTitleY, tempGR, MyFontTitle, MyFont)

                For Each r1 As SoilEstimationSet In S
                    For Each r2 As StatisticalDistributionSet In r1.DistributionSets
                        Dim r2Ok As Boolean = True
                        ' Only distribution sets of the requested parameter are plotted on this
                        ' axis.
                        If Not r2.ItemType = ItemType Then r2Ok = False
                        If r2Ok = True Then DrawDepthGraphPointGraph(r2, EQREF, OptDrawDepth, BoringIndex, gr, DD, tempGR, XPixelDraw, YPixelDraw, Yo, SoilIndex)
                    Next
                Next

            End Sub

            ''' <summary>
            ''' Largest maxVal, or last-group ValMax, among all distributions of ItemType across
            ''' every estimation set. It starts from 0, so the result is never negative and is 0
            ''' when nothing matches.
            ''' </summary>
            Public Shared Function ReturnMaximumGraphLimit(ByRef S As List(Of SoilEstimationSet), ByRef ItemType As Integer, ByRef BoringIndex As Integer) As Double
                Dim myRet As Double
                For Each r1 As SoilEstimationSet In S
                    myRet = Math.Max(myRet, ReturnMaximumGraphLimit(r1.DistributionSets, ItemType, BoringIndex))
                Next
                Return myRet
            End Function
            Public Shared Function ReturnMaximumGraphLimit(ByRef S As List(Of StatisticalDistributionSet), ByRef ItemType As Integer, ByRef BoringIndex As Integer) As Double
                Dim myRet As Double
                For Each r1 As StatisticalDistributionSet In S
                    If r1.ItemType = ItemType Then
                        myRet = Math.Max(myRet, r1.maxVal)
                        ' Takes in the upper bound of the last entry in Sets as well as the sample
                        ' maximum.
                        If r1.Sets.Count > 0 Then
                            myRet = Math.Max(myRet, r1.Sets(r1.Sets.Count - 1).ValMax)
                        End If
                    End If
                Next

                Return myRet
            End Function

            ''' <summary>
            ''' Smallest lower limit across every estimation set. The inner call returns 0 for a set
            ''' with no matching distribution, so that set contributes 0. The 1.0E+99 start survives
            ''' only when S is empty, and then 0 is returned.
            ''' </summary>
            Public Shared Function ReturnMinGraphLimit(ByRef S As List(Of SoilEstimationSet), ByRef ItemType As Integer, ByRef BoringIndex As Integer) As Double
                Dim myRet As Double = 1.0E+99
                For Each r1 As SoilEstimationSet In S
                    myRet = Math.Min(myRet, ReturnMinimumGraphLimit(r1.DistributionSets, ItemType, BoringIndex))
                Next
                If myRet = 1.0E+99 Then myRet = 0

                Return myRet
            End Function
            ''' <summary>
            ''' Smallest minVal, or last-group ValMin, among distributions of ItemType. BoringIndex
            ''' is accepted but not used.
            ''' </summary>
            Public Shared Function ReturnMinimumGraphLimit(ByRef S As List(Of StatisticalDistributionSet), ByRef ItemType As Integer, ByRef BoringIndex As Integer) As Double
                Dim myRet As Double = 1.0E+100
                Dim found As Boolean
                For Each r1 As StatisticalDistributionSet In S
                    If r1.ItemType = ItemType Then
                        myRet = Math.Min(myRet, r1.minVal)
                        found = True
                        If r1.Sets.Count > 0 Then
                            myRet = Math.Min(myRet, r1.Sets(r1.Sets.Count - 1).ValMin)
                        End If
                    End If
                Next
                'minimum
                If found = False Then myRet = 0
                Return myRet
            End Function

            ''' <summary>
            ''' Plots each value of one distribution as a mark styled by its equation's position in
            ''' EQREF, so MyDS must follow EQREF's order. Points are kept only when their equation
            ''' is in EQREF, the boring matches unless BoringIndex is negative, and the soil type
            ''' matches when SoilTypeIndex is positive. OptDrawDepths chooses depth below Ystart
            ''' instead of elevation against Ymax.
            ''' </summary>
            Public Shared Sub DrawDepthGraphPointGraph(ByRef S As StatisticalDistributionSet, ByRef EQREF As List(Of Integer), OptDrawDepths As Boolean, ByRef BoringIndex As Integer, ByRef gr As Graphics, ByRef MyDS As List(Of DataSeriesSettings), ByRef MyG As GraphSetting, ByRef Xstart As Integer, ByRef Ystart As Integer, ByRef Yo As Integer, ByRef SoilTypeIndex As Integer)
                Dim Xp As Integer
                Dim Yp As Integer
                Dim ii As Integer
                If OptDrawDepths = True Then
                    For Each ee As SoilStatPoint In S.vals
                        If EQREF.Contains(ee.EquationReference) = True Then
                            Dim AddPoint As Boolean = True
                            If Not BoringIndex < 0 Then
                                If Not BoringIndex = ee.BoringIndex Then AddPoint = False
                            End If
                            If SoilTypeIndex > 0 Then
                                If Not SoilTypeIndex = ee.SoilTypeIndex Then AddPoint = False
                            End If
                            If AddPoint = True Then

                                ' X pixel from the value's offset above Xmin. With Xstart 400,
                                ' Xmin 10, ScaleX 5 and a value of 24, Xp is 470.
                                Xp = Xstart + (ee.VAL - MyG.Xmin) * MyG.ScaleX
                                ' Depth mode measures down from Ystart, which callers set to the
                                ' first-layer row.
                                Yp = Ystart + (ee.depth) * MyG.ScaleY

                                ii = EQREF.IndexOf(ee.EquationReference)
                                DrawSimpleMark(gr, Xp, Yp, MyDS(ii).MarkStyle, MyDS(ii).UseBackColor, MyDS(ii).MarkSize, MyDS(ii).MyPen, MyDS(ii).MyFillBrush, Nothing)

                                If Show_PointValues = True Then
                                    Dim v1 As Double = Math.Round(ee.VAL, 3)
                                    ' The label starts 10 px right of the mark and is vertically
                                    ' centred on it.
                                    gr.DrawString(v1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, Xp + 10, Yp - MOD_DrawDeepEX2D.MyFontSmall.Height / 2)
                                End If
                            End If
                        End If
                    Next
                Else

                    For Each ss1 As SoilStatPoint In S.vals
                        If EQREF.Contains(ss1.EquationReference) = True Then
                            Dim AddPoint As Boolean = True
                            If Not BoringIndex < 0 Then
                                If Not BoringIndex = ss1.BoringIndex Then AddPoint = False
                            End If
                            If SoilTypeIndex > 0 Then
                                If Not SoilTypeIndex = ss1.SoilTypeIndex Then AddPoint = False
                            End If
                            If AddPoint = True Then

                                Xp = Xstart + (ss1.VAL - MyG.Xmin) * MyG.ScaleX

                                ' Elevation mode maps z against the view top. With Ymax 30, z 12
                                ' and ScaleY 8, the mark sits 144 px below Yo.
                                Yp = Yo + (MyG.Ymax - ss1.z) * MyG.ScaleY
                                ii = EQREF.IndexOf(ss1.EquationReference)

                                Dim MyGraphPath As GraphicsPath
                                DrawSimpleMark(gr, Xp, Yp, MyDS(ii).MarkStyle, MyDS(ii).UseBackColor, MyDS(ii).MarkSize, MyDS(ii).MyPen, MyDS(ii).MyFillBrush, MyGraphPath)
                                MyGraphPath.Dispose()

                                If Show_PointValues = True Then
                                    Dim v1 As Double = Math.Round(ss1.VAL, 3)
                                    gr.DrawString(v1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, Xp + 10, Yp - MOD_DrawDeepEX2D.MyFontSmall.Height / 2)
                                End If
                            End If
                        End If
                    Next
                End If
            End Sub
            ''' <summary>
            ''' Draws a histogram of one distribution as percentages of its sample count. Each bar
            ''' is overlaid with one stacked dot per value in that bin. Dashed normal and cumulative
            ''' curves, a green line at the average and a red line at the confidence value with its
            ''' range label follow, and the axes are drawn last on top.
            ''' </summary>
            Public Shared Sub DrawStatisticalDistributionSetGraph(ByRef gr As Graphics, ByRef r1 As StatisticalDistributionSet, ByRef GraphWidth As Integer, ByRef GraphHeight As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPen As Pen, ByRef MyBrush As Brush, ByRef MyFont As Font, ByRef MyFontTitle As Font, ByRef MyI As ProjectInformation)
                Dim maxval As Double = 0
                Dim minval As Double = 0

                ' Starting maxval at 0 keeps the upper X limit at or above zero; the lower limit
                ' is taken directly from minVal.
                maxval = Math.Max(maxval, r1.maxVal)
                minval = r1.minVal


                Dim nvalmax As Integer
                Dim nvalTotal As Integer

                nvalmax = Math.Max(nvalmax, r1.SampleCount)
                nvalTotal = nvalTotal + r1.SampleCount

                Dim xstep As Double


                Dim GSet As New GraphSetting
                GSet.TickSizeY = 10
                GSet.TickSizeYmin = 8
                GSet.TickSizeX = 10
                GSet.TickSizeXmin = 8

                GSet.XaxisPen = Pens.Black
                GSet.YaxisPen = Pens.Black
                GSet.MajorGridPenY = Pens.Black
                GSet.MinorGridPenY = Pens.DarkGray
                GSet.UseAutoScale = True
                GSet.ReverseY = True
                GSet.Ymax = 100
                GSet.MajorGridY = 10
                GSet.MinorGridY = 2
                GSet.ReverseY = True
                GSet.Ymin = 0
                GSet.Xmax = maxval
                GSet.Xmin = minval
                GSet.Ytitle = "%"
                GSet.Xtitle = r1.ReturnQuickParameter() & " " & r1.ReturnUnit(MyI)

                ' Bin width comes from the first group. Major grid lines fall every 4 bins and
                ' minor lines every bin, so Sets must not be empty.
                xstep = r1.Sets(0).ValMax - r1.Sets(0).ValMin
                GSet.MajorGridX = xstep * 4
                GSet.MinorGridX = xstep

                ' Xmax goes to the multiple of the major step at or below the maximum, plus one
                ' more step. With 2.5-wide bins (major 10), 37 becomes 40 and 40 becomes 50; Xmin
                ' 12 becomes 10.
                GSet.Xmax = Int(GSet.Xmax / GSet.MajorGridX) * GSet.MajorGridX + GSet.MajorGridX

                GSet.Xmin = Int(GSet.Xmin / GSet.MajorGridX) * GSet.MajorGridX
                GSet.UseMajorTickX = True
                GSet.UseMinorTickX = True

                GSet.UseMajorTickY = True
                GSet.UseMinorTickY = True

                SetDrawingScales(GSet, GraphWidth, GraphHeight, 0, 0)
                ' Pixel row of the 0% baseline. The Y range is 0 to 100, so this is 100*ScaleY
                ' below Yo.
                Dim yxLine As Integer = Yo + (GSet.Ymax - GSet.Ymin) * GSet.ScaleY

                Dim LX As String
                Dim X1 As Integer
                Dim Y1 As Integer

                Dim X2 As Integer
                Dim Y2 As Integer

                For Each mm As StatisticalGroup In r1.Sets
                    ' Bar height is the group's Nvals as a percentage of the whole sample count,
                    ' so bars sum to 100% when the groups cover every sample.
                    Dim PerVal As Double = 100 * mm.Nvals / nvalTotal


                    ' Empty bins get no bar and no label, but their values are still checked for
                    ' dots below.
                    If PerVal > 0 Then


                        X1 = Xo + (mm.ValMin - GSet.Xmin) * GSet.ScaleX
                        X2 = Xo + (mm.ValMax - GSet.Xmin) * GSet.ScaleX
                        Y1 = Yo + (GSet.Ymax - PerVal) * GSet.ScaleY
                        Dim dx As Integer = X2 - X1
                        Dim dy As Integer = yxLine - Y1
                        gr.FillRectangle(MyBrush, X1, Y1, dx, dy)
                        gr.DrawRectangle(MyPen, X1, Y1, dx, dy)

                        LX = Math.Round(PerVal, 2) & "%"
                        ' Centres the percentage label over the bar and lifts it 5 px above the
                        ' bar top.
                        X1 = 0.5 * (X1 + X2) - gr.MeasureString(LX, MOD_DrawDeepEX2D.MyFontSmall).Width / 2
                        Y1 = Y1 - gr.MeasureString(LX, MOD_DrawDeepEX2D.MyFontSmall).Height - 5
                        gr.DrawString(LX, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X1, Y1)

                    End If

                    ' The k-th value inside this bin gets a dot at k/total percent, stacking dots
                    ' up the bar. For 3 of 20 samples the dots sit at 5%, 10% and 15%, and the bar
                    ' top is 15% when Nvals is 3.
                    Dim k As Integer = 0
                    For Each mm1 As SoilStatPoint In r1.vals
                        If mm.ValIsWithin(mm1.VAL) Then
                            k += 1
                            PerVal = 100 * k / nvalTotal
                            X1 = Xo + (mm1.VAL - GSet.Xmin) * GSet.ScaleX
                            Y1 = Yo + (GSet.Ymax - PerVal) * GSet.ScaleY
                            DrawSimpleMark(gr, X1, Y1, 4, True, 6, Pens.Black, Brushes.DarkRed, Nothing)

                        End If
                    Next

                Next
                'dr
                Dim drp As New Pen(Color.Black)
                ' The same dashed pen draws both curves, so they differ only by shape: a density
                ' peak and a rising S curve.
                drp.DashStyle = Drawing2D.DashStyle.Dash
                DrawNormalDistribution(gr, r1, GSet, Xo, Yo, drp)
                DrawCumulativeDistribution(gr, r1, GSet, Xo, Yo, drp)
                'ave
                Dim MyP As New Pen(Brushes.DarkGreen, 2)
                MyP.DashStyle = Drawing2D.DashStyle.DashDotDot
                ' The vertical line runs from the 0% baseline up to the top of the plot at Yo.
                Dim xpos As Integer = Xo + (r1.ave - GSet.Xmin) * GSet.ScaleX
                Dim ypos As Integer = Yo
                gr.DrawLine(MyP, xpos, yxLine, xpos, ypos)
                LX = "Ave:" & Math.Round(r1.ave, 2) & " " & r1.ReturnUnit(MyI)
                xpos = xpos + 5
                ypos = ypos + 10
                gr.DrawString(LX, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, xpos, ypos)

                MyP = New Pen(Brushes.Red, 2)
                MyP.DashStyle = Drawing2D.DashStyle.Dash
                ' The confidence-level line is labelled on its left, so its text does not overlap
                ' the average label placed to the right of the average line.
                xpos = Xo + (r1.ConfidenceLevelVal - GSet.Xmin) * GSet.ScaleX
                ypos = Yo
                gr.DrawLine(MyP, xpos, yxLine, xpos, ypos)

                LX = Math.Round(r1.Range_Percent, 3) & "% Range" & vbCrLf & Math.Round(r1.ConfidenceLevelVal, 2) & " " & r1.ReturnUnit(MyI)
                xpos = xpos + (-gr.MeasureString(LX, MOD_DrawDeepEX2D.MyFontSmall).Width - 5)
                ypos = ypos + 10
                gr.DrawString(LX, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, xpos, ypos)


                ' Axes are drawn after the bars and curves so their lines stay visible. The bottom
                ' X axis goes on the 0% baseline.
                DrawGraphAxes(gr, Xo, Yo, GSet, MyFontTitle, MyFont)
                DrawXAxisBottom(gr, Xo, yxLine, GSet, MyFontTitle, MyFont)

            End Sub
            ''' <summary>
            ''' Draws bars for several distributions on one shared axis. The range spans all sets,
            ''' and the percentages use the summed sample count of every set. Titles and bin width
            ''' come from the first set, and Xmin and Xmax are not rounded to the grid here. Axes
            ''' are drawn first, under the bars, and no dots, curves or marker lines are added.
            ''' </summary>
            Public Shared Sub DrawStatisticalDistributionSetGraph(ByRef gr As Graphics, ByRef r As List(Of StatisticalDistributionSet), ByRef GraphWidth As Integer, ByRef GraphHeight As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPen As Pen, ByRef MyBrush As Brush, ByRef MyFont As Font, ByRef MyFontTitle As Font, ByRef MyI As ProjectInformation)
                Dim maxval As Double
                Dim minval As Double

                Dim nvalmax As Integer
                Dim nvalTotal As Integer
                For Each r1 As StatisticalDistributionSet In r
                    maxval = Math.Max(maxval, r1.maxVal)
                    ' minval starts at 0, so the range always includes zero unless some set has a
                    ' negative minimum.
                    minval = Math.Min(minval, r1.minVal)

                    nvalmax = Math.Max(nvalmax, r1.SampleCount)
                    nvalTotal = nvalTotal + r1.SampleCount
                Next

                Dim GSet As New GraphSetting
                GSet.TickSizeY = 10
                GSet.TickSizeYmin = 8
                GSet.TickSizeX = 10
                GSet.TickSizeXmin = 8

                GSet.XaxisPen = Pens.Black
                GSet.YaxisPen = Pens.Black
                GSet.MajorGridPenY = Pens.Black
                GSet.MinorGridPenY = Pens.DarkGray
                GSet.UseAutoScale = True
                GSet.ReverseY = True
                GSet.Ymax = 100
                GSet.MajorGridY = 10
                GSet.MinorGridY = 2
                GSet.Ymin = 0
                GSet.Xmax = maxval
                GSet.Xmin = minval
                GSet.Ytitle = "%"
                GSet.Xtitle = r(0).ReturnQuickParameter() & " " & r(0).ReturnUnit(MyI)
                Dim xstep As Double = r(0).Sets(0).ValMax - r(0).Sets(0).ValMin
                GSet.MajorGridX = xstep * 4
                GSet.MinorGridX = xstep

                SetDrawingScales(GSet, GraphWidth, GraphHeight, 0, 0)
                DrawGraphAxes(gr, Xo, Yo, GSet, MyFontTitle, MyFont)
                Dim yxLine As Integer = Yo + (GSet.Ymax - GSet.Ymin) * GSet.ScaleY

                For Each r1 As StatisticalDistributionSet In r
                    For Each mm As StatisticalGroup In r1.Sets
                        Dim PerVal As Double = 100 * mm.Nvals / nvalTotal


                        If PerVal > 0 Then
                            Dim X1 As Integer = Xo + (mm.ValMin - GSet.Xmin) * GSet.ScaleX
                            Dim X2 As Integer = Xo + (mm.ValMax - GSet.Xmin) * GSet.ScaleX
                            Dim Y1 As Integer = Yo + (GSet.Ymax - PerVal) * GSet.ScaleY

                            Dim dx As Integer = X2 - X1
                            Dim dy As Integer = yxLine - Y1
                            gr.FillRectangle(MyBrush, X1, Y1, dx, dy)
                            gr.DrawRectangle(MyPen, X1, Y1, dx, dy)
                        End If

                    Next
                Next
            End Sub

            ''' <summary>
            ''' Traces the normal density for the set's average and StdDev as 100 straight segments
            ''' from Xmin to Xmax on the percentage axis. It exits on a zero StdDev, because the
            ''' density divides by it.
            ''' </summary>
            Public Shared Sub DrawNormalDistribution(ByRef gr As Graphics, ByRef r As StatisticalDistributionSet, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen)
                'MyG must contain min and max

                Dim xstep As Double = (MyG.Xmax - MyG.Xmin) / 100
                Dim ii As Integer
                Dim xval As Double = MyG.Xmin
                Dim yval As Double
                If r.StdDev = 0 Then Exit Sub
                yval = NormalDistributionY(xval, r.ave, r.StdDev)
                Dim Xpos As Integer = Xo + (xval - MyG.Xmin) * MyG.ScaleX
                Dim Ypos As Integer = Yo + (MyG.Ymax - yval) * MyG.ScaleY
                Dim Xpos2 As Integer
                Dim Ypos2 As Integer
                For ii = 1 To 100
                    xval = xval + xstep
                    yval = NormalDistributionY(xval, r.ave, r.StdDev)

                    Xpos2 = Xo + (xval - MyG.Xmin) * MyG.ScaleX
                    Ypos2 = Yo + (MyG.Ymax - yval) * MyG.ScaleY
                    gr.DrawLine(MyPEN, Xpos, Ypos, Xpos2, Ypos2)
                    Xpos = Xpos2
                    Ypos = Ypos2
                Next

            End Sub
            ''' <summary>
            ''' Traces the running normal integral, scaled to percent, across Xmin to Xmax in 100
            ''' steps. The start value comes from NORMAL_Integrate between 0 and Xmin, and each step
            ''' adds the integral over that step.
            ''' </summary>
            Public Shared Sub DrawCumulativeDistribution(ByRef gr As Graphics, ByRef r As StatisticalDistributionSet, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen)
                'MyG must contain min and max
                If r.StdDev = 0 Then Exit Sub
                Dim xstep As Double = (MyG.Xmax - MyG.Xmin) / 100
                Dim ii As Integer
                Dim xval As Double = MyG.Xmin
                Dim xval1 As Double
                Dim yval As Double
                yval = NORMAL_Integrate(xval, 0, r.ave, r.StdDev, 100) * 100
                Dim Xpos As Integer = Xo + (xval - MyG.Xmin) * MyG.ScaleX
                Dim Ypos As Integer = Yo + (MyG.Ymax - yval) * MyG.ScaleY
                Dim Xpos2 As Integer
                Dim Ypos2 As Integer
                For ii = 1 To 100
                    xval1 = xval
                    xval = xval + xstep
                    yval = yval + NORMAL_Integrate(xval, xval1, r.ave, r.StdDev, 10) * 100
                    ' Capping at 99.9 keeps the curve just under the 100% top of the axis, even if
                    ' summed step integrals exceed it.
                    yval = Math.Min(yval, 99.9)
                    Xpos2 = Xo + (xval - MyG.Xmin) * MyG.ScaleX
                    Ypos2 = Yo + (MyG.Ymax - yval) * MyG.ScaleY
                    gr.DrawLine(MyPEN, Xpos, Ypos, Xpos2, Ypos2)
                    Xpos = Xpos2
                    Ypos = Ypos2
                Next

            End Sub
            ''' <summary>
            ''' Normal probability density multiplied by 100, so it reads in percent per unit on the
            ''' histogram axis. At x = AVE with std = 2 it gives 100/sqrt(2*pi*4), about 19.95.
            ''' </summary>
            Public Shared Function NormalDistributionY(ByRef x As Double, ByRef AVE As Double, ByRef std As Double) As Double
                Return ((100 / Math.Sqrt(2 * Math.PI * (std ^ 2))) * Math.Exp(-((x - AVE) ^ 2) / (2 * (std ^ 2))))
            End Function


        End Class
    End Module

End Namespace
