' Draws one wall element's moment and shear results onto a GDI+ surface: per-stage moment and
' shear diagrams with their capacity lines, and the moment and shear envelopes. Every method uses
' the same mapping: pixel x is Xo + (x − Xmin)·ScaleX, pixel y is Yo + (Ymax − elevation)·ScaleY,
' and a value is divided by the section's S and multiplied by SCLDraw to get its offset from the
' element axis. Curves are drawn through Draw_NewDoublePointGraph or Draw_NewSinglePointGraph,
' with DrawResultsSettings(8) for moments and (9) for shear. The envelope methods clear UseLine on
' that shared setting while they draw and restore it afterwards. Module flags Show_MinMax,
' Show_CapacityM and Show_CapacityV decide which capacity parts and labels appear.
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_WallElements
Partial Public Class WallElement

#Region "SPECS"   ' *** ELEMENT for DESIGN - VB.NET *** '

#End Region

#Region "STRESSES" ' *** RESULTS for DESIGN - VB.NET *** '

#End Region

#Region "DESIGN"   ' *** CAPACITIES for DESIGN - VB.NET *** '
#End Region

#Region "FUNCTIONS"  ' *** FUNCTIONS for DESIGN - VB.NET *** '

    ''' <summary>
    ''' Peak positive and negative envelope moments; Draw_MomentEnvelope divides them by S to write
    ''' the two extreme labels.
    ''' </summary>
    Public MmaxP As Double : Public MmaxN As Double
    ''' <summary>
    ''' Node indices of MmaxP and MmaxN, used to index EL, so they must lie within EL's bounds
    ''' before Draw_MomentEnvelope runs.
    ''' </summary>
    Public iMaxP As Int32 : Public iMaxN As Int32
    '----------------------------------------------- GLOBAL ENVELOPE

#End Region

#Region "MOMENT DRAW - CAPACITY"
    ''' <summary>
    ''' Paints capacity-ratio bands, the stage moment curve, the left and right moment capacity
    ''' lines and their minimum labels for element column MyN of the MI, MJ, MultL and MultR arrays.
    ''' </summary>
    Public Sub Draw_Moment(ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef WallSections() As MOD_Walls.Wall, ByRef MyI As MODprojectInfo.ProjectInformation)
        ' draws the actual base moment and the capacities in MyWall. 
        ' Must be called with a -N on the fourth story to plot story 5, etc...
        ' Should be called for a given element ElN. Shows properties in upper left corner

        Dim i, iL, iR, la, rA, i2 As Int32
        Dim minVL, MinVR As Double
        Dim DW As Single  ' Displacement Width for center
        Dim grP As New Pen(Color.Black) : grP.Width = 2 'graph Pen
        Dim xL, xLo, xR, xRo, XD, yD, yDo, HH, WW, gG, PIL, WI, DI As Int32   ' Initial Final coordinate on the Graph (Int32) of On Element N
        Dim brRG As New SolidBrush(Color.Black)   ' RED SOLID BRUSH
        Dim azure As New SolidBrush(Color.Black)
        Dim scl As Double
        Dim ScaleX As Double = MyG.ScaleX : Dim ScaleY As Double = MyG.ScaleY
        Dim MyStr As String
        Dim brBLu As New SolidBrush(Color.Blue)   ' BLUE SOLID BRUSH
        Dim tS As String
        ' W sets the pixel width of the ratio bands; S below divides every moment and capacity so
        ' values are drawn per unit length.
        Dim WL As Double = WallSections(WallProperty(MyN)).W
        Dim WS As Double = WallSections(WallProperty(MyN)).S ' definiamo una sezione di riferimento
        Dim DXW As Int32 : Dim VoxW As Int32 ' displacement width and graph width in pixels
        ' Only the ReverseY case draws anything; otherwise the method just disposes its pens and
        ' brushes.
        Select Case True

            Case MyG.ReverseY

#Region "NON STACKED NON GALVK"      '---------------------------------------
                '*************************************************************
                ' Show Moment Diagram
                If Show_MinMax Then ' cerca massimo e minimo dei momenti nelle due configurazioni
                    minVL = 0.0 : MinVR = 0.0
                    iL = 0 : iR = 0
                    For i = 0 To MI.GetUpperBound(0)
                        If MI(i, MyN) > minVL Then : minVL = MI(i, MyN) : iR = i : End If
                        If MI(i, MyN) < MinVR Then : MinVR = MI(i, MyN) : iL = i : End If
                        If MJ(i, MyN) > minVL Then : minVL = MJ(i, MyN) : iR = i : End If
                        If MJ(i, MyN) < MinVR Then : MinVR = MJ(i, MyN) : iL = i : End If
                    Next
                End If
                Dim pathG As New System.Drawing.Drawing2D.GraphicsPath()   ' GRAPHIC PATH
                ' Fill Max Moments
                If ShowStressC Then
                    ' Ricaviamo coordinate e dimensioni del disegno
                    xL = Xo + (X - MyG.Xmin) * ScaleX : xR = xL : XD = xR : gG = xR + (WL * ScaleX)
                    ' Bands start at the axis x of the element, and each band is at least 1 px
                    ' wide even for very thin walls.
                    yD = Yo + (MyG.Ymax - EL(0)) * ScaleY : WW = Max(WL * ScaleX, 1)
                    ' Starts at 1 because each band spans from the previous node's elevation (yD)
                    ' down to node i.
                    For i = 1 To MI.GetUpperBound(0)
                        HH = Yo + (MyG.Ymax - EL(i)) * ScaleY
                        ' Minimum height of 3 px keeps very short segments visible.
                        DI = Max(HH - yD, 3)
                        Dim ratio As Double
                        Try
                            ' Negative moments are checked against MultR and positive ones against
                            ' MultL; e.g. MI = −120 with MultR = 300 gives ratio 0.4, which
                            ' interpolatedColor turns into the band colour.
                            If MI(i, MyN) <= 0 Then
                                ratio = Abs(MI(i, MyN) / MultR(i, MyN))
                            Else
                                ratio = Abs(MI(i, MyN) / MultL(i, MyN))
                            End If
                            brBLu.Color = interpolatedColor(ratio)
                        Catch ex As Exception
                            ' If the ratio or its colour lookup throws, the band is painted red.
                            brBLu.Color = Color.Red
                        End Try
                        g.FillRectangle(brBLu, XD, yD, WW, DI) ' vertical lines right Top
                        ' The next band starts where this one ended.
                        yD = HH
                    Next i
                End If

                ' Show Moment Values
                MyStr = MyI.UnitM & "/" & MyI.UnitL
                ' A single-column copy, one row per node, so the graph routine is called with
                ' column 0 instead of MyN.
                Dim m(-1 + MI.GetUpperBound(0) + 1, -1 + 1) As Double
                Dim mm(-1 + MI.GetUpperBound(0) + 1, -1 + 1) As Double
                For i = 0 To MI.GetUpperBound(0)
                    ' Signs are flipped for plotting; MI supplies the first curve and MJ the
                    ' second.
                    m(i, 0) = -MI(i, MyN)
                    mm(i, 0) = -MJ(i, MyN)
                Next
                Draw_NewDoublePointGraph(g, 0, m, mm, EL, WS, MyG, DrawResultsSettings(8), SCLDraw, X, Xo, Yo, Show_MinMax, MyStr, DrawResultsSettings(8).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, 1, MyFont)

                ' Moment blocks
                yD = Yo + (MyG.Ymax - Top) * ScaleY : XD = Xo + (X - MyG.Xmin) * ScaleX
                yDo = Yo + (MyG.Ymax - L) * ScaleY
                DXW = (WL * ScaleX) : DI = ((L * ScaleY))
                DXW = Max(5, DXW)
                pathG.Dispose()
                ' When moment capacities are hidden, the method disposes its pens and brushes and
                ' returns here, because the final disposal line is not reached.
                If Not Show_CapacityM Then
                    grP.Dispose() : brRG.Dispose() : azure.Dispose() : brBLu.Dispose()
                    Exit Sub  ' do not draw Capacities for moments
                End If
                If Show_MinMax Then
                    ' Large starting values so the first real capacity becomes the minimum; iR and
                    ' iL record the node of the smallest MultR and MultL.
                    minVL = 1000000000  ' reset the values
                    MinVR = 1000000000
                    iL = 0 : iR = 0
                    For i = 0 To MI.GetUpperBound(0)
                        ' Now get the min and max values for the R and L sides
                        If MultR(i, MyN) < minVL Then : minVL = MultR(i, MyN) : iR = i : End If
                        If MultL(i, MyN) < MinVR Then : MinVR = MultL(i, MyN) : iL = i : End If
                    Next
                End If

                grP.Color = Color.Red
                xL = Xo + (X - MyG.Xmin) * ScaleX
                ' A custom zero position replaces the computed axis x for the capacity lines and
                ' labels.
                If MyGS.CustomLocateZeroX Then xL = MyGS.CustomLocation.X
                XD = xL : yD = Yo + (MyG.Ymax - Top) * ScaleY
                ' Start points sit at Top with the first node's capacities, so the first segments
                ' run straight down from Top to EL(0); MultL is plotted left of the axis and MultR
                ' right.
                xR = xL - MultL(0, MyN) / WS * SCLDraw
                xRo = xL + MultR(0, MyN) / WS * SCLDraw
                ' now draw the ells for the beam
                Try
                    ' Each pass joins the previous node's capacity points to node i's, then
                    ' carries node i's points forward as the next start.
                    For i = 0 To MI.GetUpperBound(0)
                        yDo = Yo + (MyG.Ymax - EL(i)) * ScaleY
                        xL = XD - MultL(i, MyN) / WS * SCLDraw
                        xLo = XD + MultR(i, MyN) / WS * SCLDraw
                        g.DrawLine(grP, xR, yD, xL, yDo)
                        g.DrawLine(grP, xRo, yD, xLo, yDo)
                        yD = yDo : xR = xL : xRo = xLo
                    Next i
                Catch ex As Exception

                End Try


                ' Show Moment Capacities
                If Show_MinMax Then
                    xLo = Xo + (X - MyG.Xmin) * ScaleX
                    If MyGS.CustomLocateZeroX Then xLo = MyGS.CustomLocation.X
                    MyStr = MyI.UnitM & "/" & MyI.UnitL

                    ' Left
                    brRG.Color = Color.Red
                    ' The label is written only when the smallest MultR is positive.
                    If minVL > 0 Then
                        yDo = Yo + (MyG.Ymax - EL(iR)) * ScaleY
                        ' A node at index 0 is at the top edge, so the label moves up 5 px.
                        If iR = 0 Then yDo += -5
                        ' The double minus puts x on the MultR side: with minVL = 250, WS = 2.5
                        ' and SCLDraw = 0.4 the point is 40 px right of the axis and the text
                        ' reads "100 " plus units.
                        xL = xLo - -minVL / WS * SCLDraw
                        g.DrawString(Math.Round(minVL / WS, 1) & " " & MyStr, MyFont, brRG, xL + 10, yDo - 7)
                    End If
                    ' Right aka On Bottom
                    If MinVR > 0 Then
                        yDo = Yo + (MyG.Ymax - EL(iL)) * ScaleY
                        If iL = 0 Then yDo += -5
                        tS = Math.Round(MinVR / WS, 1) & " " & MyStr
                        ' Measured width, wrapped at 100 px, is used to right-align the MultL
                        ' label.
                        Dim textsize As SizeF : Dim IloSIZE As Size : textsize = g.MeasureString(tS, MyFont, 100) : IloSIZE = textsize.ToSize
                        scl = IloSIZE.Width
                        ' The text ends 5 px left of the MultL line, so it does not cover the
                        ' line.
                        xR = xLo - (MinVR / WS * SCLDraw) - scl - 5
                        g.DrawString(tS, MyFont, brRG, xR, yDo - 7)
                    End If
                End If
                '*********************************************************************

#End Region

        End Select

        ' Disposal for the normal path.
        grP.Dispose() : brRG.Dispose() : azure.Dispose() : brBLu.Dispose()

    End Sub
    ''' <summary>
    ''' Draws closed outline or filled polygons for MyWW's MenvN and MenvP envelopes, then labels
    ''' MmaxN and MmaxP at their nodes; MyN selects which section of WSEC to use.
    ''' </summary>
    Public Sub Draw_MomentEnvelope(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallElement, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByVal doFILL As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef WSEC() As MOD_Walls.Wall, ByRef MyI As MODprojectInfo.ProjectInformation)

        ' Draws Min Max Moments Envelop for MyElement
        Dim i, La, XP, YP As Int32
        'Line
        Dim grLine As New Pen(Color.DarkGreen) : Dim grBlack As New Pen(Color.Black) : grLine.Width = 2
        Dim MULT, tXX As Double
        Dim YD, XD, YPo, XPo, HH, WW, FillX, gG, HHT, HHB, tPil, tPil2 As Int32
        Dim azure As New SolidBrush(Color.LightGreen)
        ' Green fill with alpha 120, so other drawing below stays visible.
        Dim GreenFill As New SolidBrush(Color.FromArgb(120, 120, 255, 120))
        Dim scl As Double
        Dim brRG As New SolidBrush(Color.Black)   ' RED SOLID BRUSH
        Dim ScaleX As Double = MyG.ScaleX : Dim ScaleY As Double = MyG.ScaleY
        Dim PathRight, PathLeft As Drawing2D.GraphicsPath
        PathRight = New Drawing2D.GraphicsPath : PathLeft = New Drawing2D.GraphicsPath
        Try

#Region "NON STACKED NON GALVK"      '-------------------------------------------

            ' The number of nodes comes from MI, so MenvN, MenvP and EL must have at least as many
            ' entries.
            Dim npt As Int32 = MyWW.MI.GetUpperBound(0)
            ' S scales the envelope values, and W only sets the width values here.
            tXX = WSEC(MyWW.WallProperty(MyN)).S : Dim tWW As Double = WSEC(MyWW.WallProperty(MyN)).W


            YD = Yo + (MyG.Ymax - MyWW.Top) * ScaleY   ' GRID INTERSECTION
            ' The axis x is either computed from the element's X or taken from the custom zero
            ' location.
            If Not MyGS.CustomLocateZeroX Then
                XD = Xo + (MyWW.X - MyG.Xmin) * ScaleX
            Else
                XD = MyGS.CustomLocation.X
            End If
            HHB = Yo + (MyG.Ymax - MyWW.L) * ScaleY
            WW = tWW * ScaleX : HH = MyWW.L * ScaleY
            WW = Max(5, WW)

            ' inseriamo i punti del wallload diagram normale
            XP = XD : YP = YD

            ' Starts on the axis at Top and adds one segment per node to the scaled envelope point
            ' at that node's elevation.
            For i = 0 To npt

                YPo = Yo + (MyG.Ymax - MyWW.EL(i)) * ScaleY : MULT = ((MyWW.MenvN(i) / tXX))
                ' Values are subtracted from the axis, so positive moments go left and negative
                ' ones right; e.g. MenvN = −50, tXX = 2 and SCLDraw = 3 place the point 75 px
                ' right of the axis.
                XPo = XD - (MULT * SCLDraw)

                PathLeft.AddLine(XP, YP, XPo, YPo)
                XP = XPo : YP = YPo


            Next

            ' A horizontal return to the axis at the last elevation, then CloseFigure goes back to
            ' the top start, so the shape can be filled.
            PathLeft.AddLine(XP, YP, XD, YP) ' from last point to axis
            PathLeft.CloseFigure()

            ' The start point is reset so the MenvP polygon also begins on the axis at Top.
            YD = Yo + (MyG.Ymax - MyWW.Top) * ScaleY   ' GRID INTERSECTION
            HHB = Yo + (MyG.Ymax - MyWW.L) * ScaleY
            WW = tWW * ScaleX : HH = MyWW.L * ScaleY
            WW = Max(5, WW)

            ' inseriamo i punti del wallload diagram normale
            XP = XD : YP = YD
            For i = 0 To npt
                ' Same mapping as the MenvN pass, including the subtraction.
                YPo = Yo + (MyG.Ymax - MyWW.EL(i)) * ScaleY : MULT = ((MyWW.MenvP(i) / tXX))
                XPo = XD - (MULT * SCLDraw)

                PathRight.AddLine(XP, YP, XPo, YPo)
                XP = XPo : YP = YPo

            Next

            PathRight.AddLine(XP, YP, XD, YP) ' from last point to axis
            PathRight.CloseFigure()

            ' Either fills both polygons or outlines them with the 2 px dark green pen.
            If doFILL Then ' FillPath
                ' FILL AREA
                g.FillPath(GreenFill, PathLeft)
                g.FillPath(GreenFill, PathRight)
            Else
                g.DrawPath(grLine, PathLeft)
                g.DrawPath(grLine, PathRight)
            End If

            ' Draw Max Min Values and envelope max min value numbers
            Dim MyStr As String = Math.Round(MyWW.MmaxN / tXX, 2)
            ' Rounding to 2 decimals happens before the units are joined, so the label reads e.g.
            ' "12.35" followed by units.
            MyStr = MyStr & MyI.UnitM & "/" & MyI.UnitL
            ' If measuring fails, a message box appears and textsize stays at zero width.
            Dim textsize As SizeF : Try : textsize = g.MeasureString(MyStr, MyFont) : Catch ex As Exception : MsgBox(ex.ToString) : End Try
            YPo = Yo + (MyG.Ymax - MyWW.EL(MyWW.iMaxN)) * ScaleY
            ' Moved left by the text width so the MmaxN label ends at its envelope point.
            XPo = XD - (MyWW.MmaxN / tXX * SCLDraw) - textsize.Width
            g.DrawString(MyStr, MyFont, brRG, XPo, YPo)

            MyStr = Math.Round(MyWW.MmaxP / tXX, 2)
            MyStr = MyStr & MyI.UnitM & "/" & MyI.UnitL
            YPo = Yo + (MyG.Ymax - MyWW.EL(MyWW.iMaxP)) * ScaleY
            ' The MmaxP label starts 5 px right of its envelope point.
            XPo = XD - (MyWW.MmaxP / tXX * SCLDraw) + 5
            g.DrawString(MyStr, MyFont, brRG, XPo, YPo)

#End Region

        Catch ex As Exception

        End Try

        grLine.Dispose() : grBlack.Dispose() : azure.Dispose() : GreenFill.Dispose() : brRG.Dispose()
        PathRight.Dispose() : PathLeft.Dispose()

    End Sub
    ''' <summary>
    ''' Plots MyWW's global positive and negative moment envelopes as two single-curve graphs with
    ''' moment settings 8 and the line turned off.
    ''' </summary>
    Public Sub Draw_MomentEnvelopeGlobal(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallElement, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByVal doFILL As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef WSEC() As MOD_Walls.Wall, ByRef MyI As MODprojectInfo.ProjectInformation)
        ' Draws Global Min Max Moments Envelop for MyElement
        Dim i As Int32
        Dim MyStr As String
        Dim Di As Boolean
        Try ' negative side
            ' This takes S (named tWW here), which is the divisor passed to the graph routine.
            Dim tWW As Double : tWW = WSEC(MyWW.WallProperty(MyN)).S
            ' draw the max and min envelopes
            Di = MOD_DrawDeepEX2D.DrawResultsSettings(8).UseLine
            MOD_DrawDeepEX2D.DrawResultsSettings(8).UseLine = False ' NO LINE
            MyStr = MyI.UnitM & "/" & MyI.UnitL
            ' create an array for the data
            ' Positive values
            Dim tDAT(-1 + MyWW.MenvPglobal.GetUpperBound(0) + 1, -1 + 1) As Double
            For i = 0 To MyWW.MI.GetUpperBound(0)
                ' Signs are flipped for plotting, as in Draw_Moment.
                tDAT(i, 0) = -MyWW.MenvPglobal(i)
            Next

            Draw_NewSinglePointGraph(g, 0, tDAT, MyWW.EL, tWW, MyG, MOD_DrawDeepEX2D.DrawResultsSettings(8), SCLDraw, MyWW.X, Xo, Yo, True, MyStr, 1, DrawResultsSettings(8).MyFillBrush, False, MyGS, 1, MyFont)

            ' negative values
            For i = 0 To MyWW.MenvNglobal.GetUpperBound(0)
                ' The same array is reused and overwritten in place for the negative envelope.
                tDAT(i, 0) = -MyWW.MenvNglobal(i)
            Next
            Draw_NewSinglePointGraph(g, 0, tDAT, MyWW.EL, tWW, MyG, MOD_DrawDeepEX2D.DrawResultsSettings(8), SCLDraw, MyWW.X, Xo, Yo, True, MyStr, 1, DrawResultsSettings(8).MyFillBrush, False, MyGS, 1, MyFont)

        Catch ex As Exception
        End Try

        MOD_DrawDeepEX2D.DrawResultsSettings(8).UseLine = Di

    End Sub

#End Region

#Region "SHEAR DRAW - CAPACITY"
    ''' <summary>
    ''' Plots the stage shear curves from columns MyN of VI and VJ, then the VultL and VultR
    ''' capacity lines and their smallest values, in the same layout as Draw_Moment.
    ''' </summary>
    Public Sub Draw_Shear(ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef MyST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef WallSections() As MOD_Walls.Wall)

        Dim i, iL, iR, la, A, DW, rA, DXW, DI, VoxW, nn, i2 As Int32  ' Displacement Width (DW) for center, distance from center (A), Element Length (la)
        Dim valL, valR, scl As Double
        Dim grP As New Pen(Color.DarkBlue) : grP.Width = 2 'graph Pen
        Dim xL, xLo, xR, xRo, XD, yD, yDo, HH, WW, gG, PIL, WI As Int32   ' Initial Final coordinate on the Graph (Int32) of On Element N
        Dim brRG As New SolidBrush(Color.Black)   ' RED SOLID BRUSH
        Dim azure As New SolidBrush(Color.Black)
        Dim ScaleX As Double = MyG.ScaleX : Dim ScaleY As Double = MyG.ScaleY
        Dim MyStr As String
        ' Shear and shear capacities are divided by S.
        Dim WS As Double = WallSections(WallProperty(MyN)).S ' definiamo una sezione di riferimento
        ' Showing capacity for Rails
        ' Generiamo le nuove capacità 
        Dim withSprings As Boolean : withSprings = False

        ' nn is the last node index, used for the capacity loops.
        nn = VI.GetUpperBound(0)

        MyStr = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
        If DS.UseSprings Then withSprings = True

        ' VI and VJ hold many columns, so MyN is passed as the column. When Show_CapacityV is off,
        ' the single-line If on the next line runs all three Dispose calls and Exit Sub only in
        ' that case.
        Draw_NewDoublePointGraph(g, MyN, VI, VJ, EL, WS, MyG, DrawResultsSettings(9), SCLDraw, X, Xo, Yo, Show_MinMax, MyStr, DrawResultsSettings(9).CustomType, DrawResultsSettings(9).MyFillBrush, False, MyGS, 1, MyFont) ' use the capacities for rails with springs
        ' get the capacities directly from Vult
        If Not Show_CapacityV Then grP.Dispose() : brRG.Dispose() : azure.Dispose() : Exit Sub  ' GET OUT IF NOT REQUESTED
        ' Ora verifichiamo le capacità a estendimento libero 
        ' determine max and min stress ratio values and pointers
        Dim minVL As Double : Dim MinVR As Double
        If Show_MinMax Then
            ' Finds the smallest VultR (iR) and smallest VultL (iL) across the nodes.
            minVL = 1000000000  ' reset the values
            MinVR = 1000000000
            iR = 0 : iL = 0
            For i = 0 To nn
                ' Now get the min and max values for the R and L sides
                If VultR(i, MyN) < minVL Then : minVL = VultR(i, MyN) : iR = i : End If
                If VultL(i, MyN) < MinVR Then : MinVR = VultL(i, MyN) : iL = i : End If
            Next
        End If
        grP.Color = Color.DarkRed
        ' now draw the lines for the beam 
        xL = Xo + (X - MyG.Xmin) * ScaleX
        If MyGS.CustomLocateZeroX Then xL = MyGS.CustomLocation.X
        XD = xL : yD = Yo + (MyG.Ymax - Top) * ScaleY
        ' As with moments, VultL goes left of the axis and VultR right, with a vertical first
        ' segment from Top to EL(0).
        xR = xL - (VultL(0, MyN) / WS * SCLDraw)
        xRo = xL + (VultR(0, MyN) / WS * SCLDraw)
        Try
            ' Any exception in this loop ends the capacity lines without an error.
            For i = 0 To nn
                yDo = Yo + (MyG.Ymax - EL(i)) * ScaleY
                xL = XD - (VultL(i, MyN) / WS * SCLDraw)
                xLo = XD + (VultR(i, MyN) / WS * SCLDraw)
                g.DrawLine(grP, xR, yD, xL, yDo)
                g.DrawLine(grP, xRo, yD, xLo, yDo)
                yD = yDo : xR = xL : xRo = xLo
            Next i
        Catch ex As Exception

        End Try


        ' Show Shear Capacities
        If Show_MinMax Then
            xLo = Xo + (X - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX Then xLo = MyGS.CustomLocation.X
            MyStr = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL

            ' Left
            brRG.Color = Color.Red
            If minVL > 0 Then ' the minimum stress ratios are all capacities
                yDo = Yo + (MyG.Ymax - EL(iR)) * ScaleY
                ' For the top node, shear labels shift 7 px down instead of up.
                If iR = 0 Then yDo += 7
                ' The double minus puts the label on the VultR side, 5 px past the line.
                xL = xLo - -minVL / WS * SCLDraw
                g.DrawString(Math.Round(minVL / WS, 1) & " " & MyStr, MyFont, brRG, xL + 5, yDo - 7)
            End If
            ' Right aka On Bottom
            If MinVR > 0 Then
                yDo = Yo + (MyG.Ymax - EL(iL)) * ScaleY
                If iL = 0 Then yDo += 7
                Dim textsize As SizeF : Dim IloSIZE As Size : Dim tS As String = Math.Round(MinVR / WS, 1) & " " & MyStr
                textsize = g.MeasureString(tS, MyFont, 100) : IloSIZE = textsize.ToSize
                scl = IloSIZE.Width
                ' Right-aligned so the text ends 5 px left of the VultL line, using the width
                ' measured with a 100 px wrap.
                xR = xLo - (MinVR / WS * SCLDraw) - scl - 5
                g.DrawString(tS, MyFont, brRG, xR, yDo - 7)
            End If
        End If

        ' Disposal for the normal path; the early exit disposes separately.
        grP.Dispose() : brRG.Dispose() : azure.Dispose()
    End Sub
    ''' <summary>
    ''' Plots MyWW's positive and then negative shear envelopes as single-curve graphs, passing
    ''' VultL, VultR and the springs flag to the graph routine, with the UseLine flag of shear
    ''' settings 9 cleared during drawing.
    ''' </summary>
    Public Sub Draw_ShearEnvelope(ByRef g As Graphics, ByRef MyWW As WallElement, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef ShowMaxMinB As Boolean, ByRef MyST As MOD_StageClass.Stage, ByRef WSEC() As MOD_Walls.Wall, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim i, A, la, nn, nnV As Int32
        'Line
        Dim grLine As New Pen(Color.DarkBlue) : grLine.Width = 2
        Dim zPath As Drawing2D.GraphicsPath
        Dim VMULT, VULL, VULR As Double
        Dim YD, XD, yDo, XL, XR, PIL, HH, tWW, xRL, xRR, xRLo, xRRo, AUG As Int32
        Dim azure As New SolidBrush(Color.Black)
        Dim brRG As New SolidBrush(Color.Black)   ' RED SOLID BRUSH
        Dim ScaleX As Double = MyG.ScaleX : Dim ScaleY As Double = MyG.ScaleY
        Dim scl As Double
        Dim MyStr As String
        Dim useLineOld As Boolean

#Region "NON STACKED NON GALVK"      '-------------------------------------------
        Try : Dim vSect As Double = WSEC(MyWW.WallProperty(MyN)).S
            useLineOld = MOD_DrawDeepEX2D.DrawResultsSettings(9).UseLine
            ' Saved at 414 and restored after the Try, so an exception does not leave shear lines
            ' turned off.
            MOD_DrawDeepEX2D.DrawResultsSettings(9).UseLine = False
            ' define a path for the envelope of shear
            nn = (MyWW.VI.GetUpperBound(0) * 2) + 1
            Dim values(nn, -1 + 1) As Double : Dim tel(nn) As Double : Dim Ac As Int32
            MyStr = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
            For i = 0 To MyWW.VJenvP.GetUpperBound(0)
                Ac = (i * 2)
                values(Ac, 0) = MyWW.VIenvP(i) ' first node
                values(Ac + 1, 0) = MyWW.VJenvP(i) ' second node
                ' Both rows of node i use elevation EL(i), so each node gives two values at one
                ' height.
                tel(Ac) = MyWW.EL(i) : tel(Ac + 1) = MyWW.EL(i)
            Next
            Dim withSprngs As Boolean : withSprngs = False
            If DS.UseSprings Then withSprngs = True
            ' The VultL and VultR arrays and withSprngs go to the graph routine, which receives
            ' the capacities along with the envelope.
            Draw_NewSinglePointGraph(g, 0, values, tel, vSect, MyG, MOD_DrawDeepEX2D.DrawResultsSettings(9), SCLDraw, MyWW.X, Xo, Yo, ShowMaxMinB, MyStr, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, 1, MyWW.VultL, MyWW.VultR, MyFont, withSprngs)

            ' define a path for the envelope of shear
            For i = 0 To MyWW.VJenvP.GetUpperBound(0)
                Ac = (i * 2)
                ' The positive values are overwritten with the negative envelope; tel is reused
                ' unchanged.
                values(Ac, 0) = MyWW.VIenvN(i) : values(Ac + 1, 0) = MyWW.VJenvN(i)
            Next

            Draw_NewSinglePointGraph(g, 0, values, tel, vSect, MyG, MOD_DrawDeepEX2D.DrawResultsSettings(9), SCLDraw, MyWW.X, Xo, Yo, ShowMaxMinB, MyStr, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, 1, MyWW.VultL, MyWW.VultR, MyFont, withSprngs)

        Catch ex As Exception

        End Try
#End Region

        ' Restores the saved line setting whether or not drawing threw.
        MOD_DrawDeepEX2D.DrawResultsSettings(9).UseLine = useLineOld
        grLine.Dispose() : azure.Dispose() : brRG.Dispose()

    End Sub


#End Region
End Class
End Module
End Namespace
