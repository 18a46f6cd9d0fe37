' Builds result charts for an excavation analysis on a CorrelationValuePicker control: per-wall
' diagrams along elevation, a displacement-versus-system-stiffness chart with constant
' factor-of-safety reference lines, and a per-stage cost breakdown. Each routine turns model
' results into X/Y arrays, wraps them in GraphCurve objects, adds them to the control and sets its
' axis and chart titles. GraphSetting values are filled alongside to hold limits and grid spacing.
' In the stiffness chart those limits (Xmax, Ymin, Ymax) decide which points DrawCloughFS_new
' keeps, so Draw_Clough_new sets them before drawing the reference lines. Most drawing steps sit
' in Try blocks that swallow exceptions, so a failure leaves curves out instead of reaching the
' caller.
Imports ZedGraph
Imports correlationControl
Imports MODgraphs
Imports MathNet.Numerics.LinearAlgebra.Matrix(Of Double)
Imports MODprojectInfo
Namespace DEEPEX2014
Module ModResultDiagram_new

    ''' <summary>
    ''' Adds one curve per entry of GRI.IncludedGR for wall MyW at result step MyN, each plotted
    ''' against the node elevations in MyW.RES.EL. Any exception, for example an index out of range
    ''' when Nd is too small, is swallowed and ends the drawing at that point.
    ''' </summary>
    Public Sub Draw_ResultGraph_new(ByRef graph As CorrelationValuePicker, ByRef MyW As WallResults, MyN As Integer, ByRef GRI As Graph_I, MyXo As Integer, MyYo As Integer, MyWidth As Integer, MyHeight As Integer, ByRef Xsp As Integer, ByRef Ysp As Integer, ByRef DS As DesignSection, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)
        Dim i, j, kk As Integer, GR1 As New GraphSetting, EL(), SH(), EQ(), E() As Double, Sj(), Si() As Double
        MyXo += 50
        ' EL and E hold Nd+1 entries (0..Nd) because the moment case reads nodes 0 through Nd, one
        ' more than the other cases.
        ReDim EL(MyW.Nd), E(MyW.Nd)
        Dim ie(MyW.Nd * 2 + 2), Sv(MyW.Nd * 2 + 2) As Double
        Dim ks As Integer
        ' kk first sizes dSeries to one entry per included graph; inside the cases it is reused as
        ' the node index.
        kk = GRI.IncludedGR.GetUpperBound(0)

        Try
            Dim dSeries(kk) As DataSeriesSettings
            ' dSeries(j) supplies the legend titles for cases 4 to 6, so it must be filled before
            ' the drawing loop.
            DrawDeepEX2D.SetGraphDataSettings(j, dSeries, MyN, GRI, DS)

            '------------------ Set  Graph Limits
            DrawDeepEX2D.SetGraphLIMS(MyW, MyN, GRI, GR1, DS.MyInfo, MyWi, P3)

            GR1.ReverseX = False
            GR1.ReverseY = True
            GR1.XaxisPen = New System.Drawing.Pen(Drawing.Color.Black)
            GR1.YaxisPen = New System.Drawing.Pen(Drawing.Color.Black)

            GR1.XaxisPen.Width = 1
            GR1.YaxisPen.Width = 1
            GR1.LegendLocate = 0
            GR1.UseAutoScale = True
            GR1.UseAutoScaleX = True
            GR1.UseAutoScaleY = True
            GR1.UseMinorTickX = True
            GR1.UseMajorTickY = True
            SetDrawingScales(GR1, MyWidth, MyHeight, Xsp, Ysp)
            ' The extended X title is not used as an axis label; it becomes the chart title of
            ' every curve added below.
            GR1.Xtitle = GR1.Xtitle + " for wall: " + MyWi.Name


            '------------------------------------ Draw ------------------------------------

            For j = 0 To GRI.IncludedGR.GetUpperBound(0)
                Select Case GRI.IncludedGR(j)
                    Case 0 ' shear
                        ' Case 0 sums spring reaction and water pressure per node. The left side
                        ' is negated so the two sides plot on opposite sides of zero.
                        Dim MY_X(MyW.Nd * 4 - 1), MY_Y(MyW.Nd * 4 - 1) As Double, s As Integer
                        s = MyW.Nd * 2
                        ' The left half is filled backwards from index s-1. For Nd = 3 (s = 6),
                        ' node 0 goes to indices 5 and 4, node 1 to 3 and 2, and node 2 to 1 and
                        ' 0. The polyline therefore runs up the left side to node 0 and joins the
                        ' right side there.
                        For i = 0 To 2 * MyW.Nd - 2 Step 2
                            kk = i / 2
                            MY_X(s - i - 1) = -Math.Round(MyW.SpLI(kk).R(MyN) + MyW.WpresL(kk, MyN), 3)
                            MY_Y(s - i - 1) = MyW.RES.EL(kk)
                            MY_X(s - i - 2) = -Math.Round(MyW.SpLJ(kk).R(MyN) + MyW.WpresL(kk, MyN), 3)
                            MY_Y(s - i - 2) = MyW.RES.EL(kk)


                        Next i
                        For i = 0 To 2 * MyW.Nd - 2 Step 2
                            kk = i / 2
                            MY_X(s + i) = Math.Round(MyW.SpRI(kk).R(MyN) + MyW.WpresR(kk, MyN), 3)
                            MY_Y(s + i) = MyW.RES.EL(kk)
                            MY_X(s + i + 1) = Math.Round(MyW.SpRJ(kk).R(MyN) + MyW.WpresR(kk, MyN), 3)
                            MY_Y(s + i + 1) = MyW.RES.EL(kk)
                        Next i

                        Dim GC As New GraphCurve("Sht", System.Drawing.Color.Black, MY_X, MY_Y)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle

                    Case 1
                        ' Case 1 uses the same mirrored layout as case 0 but plots spring
                        ' reactions alone, without the water pressure terms.
                        Dim MY_X(MyW.Nd * 4 - 1), MY_Y(MyW.Nd * 4 - 1) As Double, s As Integer
                        s = MyW.Nd * 2
                        For i = 0 To 2 * MyW.Nd - 2 Step 2
                            kk = i / 2
                            MY_X(s - i - 1) = -Math.Round(MyW.SpLI(kk).R(MyN), 3)
                            MY_Y(s - i - 1) = MyW.RES.EL(kk)
                            MY_X(s - i - 2) = -Math.Round(MyW.SpLJ(kk).R(MyN), 3)
                            MY_Y(s - i - 2) = MyW.RES.EL(kk)

                        Next i
                        For i = 0 To 2 * MyW.Nd - 2 Step 2
                            kk = i / 2
                            MY_X(s + i) = Math.Round(MyW.SpRI(kk).R(MyN), 3)
                            MY_Y(s + i) = MyW.RES.EL(kk)
                            MY_X(s + i + 1) = Math.Round(MyW.SpRJ(kk).R(MyN), 3)
                            MY_Y(s + i + 1) = MyW.RES.EL(kk)
                        Next i

                        ' The two join points on each side are overwritten with the node-1 values
                        ' (index s-3 on the left, s+2 on the right), so node 0 takes node 1's
                        ' reaction on both sides. Index s-3 needs Nd >= 2.
                        MY_X(s - 1) = MY_X(s - 3)
                        MY_Y(s - 1) = MY_Y(s - 3)
                        MY_X(s - 2) = MY_X(s - 3)
                        MY_Y(s - 2) = MY_Y(s - 3)

                        MY_X(s) = MY_X(s + 2)
                        MY_Y(s) = MY_Y(s + 2)
                        MY_X(s + 1) = MY_X(s + 2)
                        MY_Y(s + 1) = MY_Y(s + 2)

                        Dim GC As New GraphCurve("Sh", System.Drawing.Color.Blue, MY_X, MY_Y)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle
                    Case 2
                        ' Case 2 plots the negated I/J pressure pair of each node in forward
                        ' order, giving two points per node at the same elevation.
                        Dim MY_X(MyW.Nd * 2 - 1), MY_Y(MyW.Nd * 2 - 1) As Double

                        For i = 0 To 2 * MyW.Nd - 2 Step 2
                            kk = i / 2
                            MY_X(i) = -Math.Round(MyW.QpresI(kk, MyN), 3)
                            MY_Y(i) = MyW.RES.EL(kk)
                            MY_X(i + 1) = -Math.Round(MyW.QpresJ(kk, MyN), 3)
                            MY_Y(i + 1) = MyW.RES.EL(kk)
                        Next i
                        Dim GC As New GraphCurve("q", System.Drawing.Color.Red, MY_X, MY_Y)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle

                    Case 3

                        Dim MY_X(MyW.Nd * 2 - 1), MY_Y(MyW.Nd * 2 - 1) As Double

                        ' Case 3 has one value per node: left water pressure negated in reverse
                        ' node order at indices Nd-1..0, then right pressure forward from index
                        ' Nd. For Nd = 2, left nodes land at 1 and 0 and right nodes at 2 and 3.
                        For i = 0 To MyW.Nd - 1
                            MY_X(MyW.Nd - i - 1) = -Math.Round(MyW.WpresL(i, MyN), 3)
                            MY_Y(MyW.Nd - i - 1) = MyW.RES.EL(i)
                        Next i
                        For i = 0 To MyW.Nd - 1
                            MY_X(MyW.Nd + i) = Math.Round(MyW.WpresR(i, MyN), 3)
                            MY_Y(MyW.Nd + i) = MyW.RES.EL(i)
                        Next i
                        Dim GC As New GraphCurve("U", System.Drawing.Color.DarkGray, MY_X, MY_Y)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle

                    Case 4
                        ' Moment per node is divided by MyW.S, negated and rounded to two
                        ' decimals, over Nd+1 nodes.
                        For i = 0 To MyW.Nd
                            kk = i
                            EL(i) = -Math.Round((MyW.RES.M(kk, MyN) / MyW.S), 2)
                            E(i) = MyW.RES.EL(kk)
                        Next i

                        ' Every single-series case takes its legend title from dSeries(j),
                        ' the entry of the graph being drawn.
                        Dim GC As New GraphCurve(dSeries(j).Title, Color.DarkViolet, EL, E)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle

                    Case 5
                        ' shear
                        Dim VX(MyW.Nd * 2 - 1), VY(MyW.Nd * 2 - 1) As Double, s As Integer
                        s = MyW.Nd * 2
                        For i = 0 To 2 * MyW.Nd - 2 Step 2
                            kk = i / 2
                            VX(i) = Math.Round((MyW.RES.VI(kk, MyN) / MyW.S), 3)
                            VY(i) = MyW.RES.EL(kk)
                            VX(i + 1) = Math.Round((MyW.RES.VJ(kk, MyN) / MyW.S), 3)
                            VY(i + 1) = MyW.RES.EL(kk)
                        Next i

                        Dim GC As New GraphCurve(dSeries(j).Title, Color.DarkViolet, VX, VY)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle
                    Case 6
                        Dim DX(MyW.Nd - 1), DY(MyW.Nd - 1) As Double, s As Integer

                        ' Displacement has a single point per node, rounded to two decimals and
                        ' not negated.
                        For i = 0 To MyW.Nd - 1
                            kk = i
                            DX(i) = Math.Round(MyW.dx(kk, MyN), 2)
                            DY(i) = MyW.RES.EL(kk)
                        Next i

                        Dim GC As New GraphCurve(dSeries(j).Title, Color.DarkViolet, DX, DY)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle
                    Case 7
                        Dim MY_X(MyW.Nd * 2 - 1), MY_Y(MyW.Nd * 2 - 1) As Double, s As Integer
                        s = MyW.Nd * 2
                        ' Case 7 plots the negated I/J pair from EQI/EQJ per node, using the same
                        ' pairing as case 2.
                        For i = 0 To 2 * MyW.Nd - 2 Step 2
                            kk = i / 2
                            MY_X(i) = -Math.Round(MyW.EQI(kk, MyN), 3)
                            MY_Y(i) = MyW.RES.EL(kk)
                            MY_X(i + 1) = -Math.Round(MyW.EQJ(kk, MyN), 3)
                            MY_Y(i + 1) = MyW.RES.EL(kk)
                        Next i
                        Dim GC As New GraphCurve("EQ", System.Drawing.Color.Orange, MY_X, MY_Y)
                        graph.addCurve(GC)
                        graph.XAxisTitle = ""
                        graph.YAxisTitle = GR1.Ytitle
                        graph.GraphTitle = GR1.Xtitle


                End Select

            Next j

        Catch ex As Exception

        Finally
            ' The axis pens were created in this method, so they are disposed here whether drawing
            ' succeeded or not.
            If GR1.XaxisPen IsNot Nothing Then GR1.XaxisPen.Dispose()
            If GR1.YaxisPen IsNot Nothing Then GR1.YaxisPen.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Plots predicted displacement against system stiffness on a log X axis, with either Dx/H
    ''' percent or absolute displacement on Y. Only stages whose Clough values are requested,
    ''' calculated and have positive stiffness contribute points. When DrawMyAxes is set, GR1 limits
    ''' are computed first and three constant-FS reference lines are drawn from them.
    ''' </summary>
    Public Sub Draw_Clough_new(ByRef graph As CorrelationValuePicker, MyXo As Integer, MyYo As Integer, ByRef mywidth As Integer, ByRef myheight As Integer, ByRef ST As List(Of Stage), ByRef MyI As ProjectInformation, ByRef DrawDXP As Boolean, ByRef GR1 As GraphSetting, ByRef DrawMyAxes As Boolean, ByRef myBackCol As Color, ByRef MyInfo As ProjectInformation)
        Dim CS, i As Integer, GR As New GraphSetting, MyD As New DataSeriesSettings
        Dim Dxmax, DXPmax, RxMax As Double
        Dim DXc(), DXPc(), SCo(), FSc() As Double
        Dim XT, YT As Integer
        Dim myStage As Stage
        Dim WURT As Double
        Dim FScol As Color
        Dim FSmarkt As Integer
        Dim Xmi, RLimit, sx, sy, YR As Double
        Dim SXt, SXb As Double
        Dim Ymin As Double
        Dim Ymax As Double
        Dim BackCol As System.Drawing.Color
        Dim BackColPanal As System.Drawing.Color
        Dim GX1, GX2, GY1, GY2 As Single
        Dim dd, dH, dheight, db, dWidth, k As Double
        Dim BTE As Double
        Dim gxi, gyi As Integer
        Dim TC1 As String
        Dim GScaleX, GScaleY As Double
        Dim Xm, Ym As String
        Dim TX, TY As Integer
        Dim MyRow1, MyRow2 As Integer
        Dim GRPA As PointF
        Dim CI As Integer
        Dim sfx, sfy, ux, uy, XLen, YLen As Single
        GScaleX = GR1.ScaleX
        GScaleY = GR1.ScaleY

        ' DXPmax is the largest vertical difference over all stages between the last left-surface
        ' point and the first right-surface point. DrawCloughFS_new uses it to turn percent values
        ' into lengths.
        For i = 0 To ST.Count - 1
            CS = ST(i).SurfaceL.GetUpperBound(0)
            DXPmax = Math.Max(DXPmax, Math.Abs(ST(i).SurfaceL(CS).Y - ST(i).SurfaceR(0).Y))
        Next i

        CI = -1
        ' CI ends as the index of the last collected stage, or -1 when none qualify, in which case
        ' only the titles and log axis are set.
        For i = 0 To ST.Count - 1
            If ST(i).Clough_Calculate = True Then
                If ST(i).Clough_IsCalculated = True Then
                    If ST(i).EI_Stiff > 0 Then
                        CI = CI + 1
                        ReDim Preserve DXc(CI), DXPc(CI), SCo(CI), FSc(CI)
                        DXc(CI) = ST(i).DX_Clough
                        DXPc(CI) = ST(i).DX_CloughP
                        SCo(CI) = ST(i).EI_Stiff
                        FSc(CI) = ST(i).FS_Clouph
                    End If
                End If
            End If
        Next i
        ' The Y title follows the chosen quantity; non-metric systems always label displacement in
        ' inches.
        If DrawDXP = True Then
                graph.YAxisTitle = "Dx/H (%)"
        Else
            If MyInfo.UnitSystem <> UnitSystem.Metric Then
                graph.YAxisTitle = "dx (" + "in" + ")"
            Else
                graph.YAxisTitle = "dx (" + MyI.UnitD + ")"
            End If
        End If

        graph.XAxisTitle = "System Stiffness"
        graph.GraphTitle = "Predicted Displacements vs System Stiffness (Clough 1989)"

        CType(graph.GraphControl.GraphPane.XAxis, ZedGraph.Axis).Type = ZedGraph.AxisType.Log

        If CI >= 0 Then
            ' main curve
            DefaultSingleDataSeriesSettings(MyD, Drawing.Color.Black)

            If DrawMyAxes = True Then
                DefaultSlurryFSGraphSettings(GR1, 0, CI)
                GR1.Xtitle = "System Stiffness"
                GR1.LogScaleX = True
                GR1.ReverseY = True
                GR1.UseMinorGridY = False

                ' RxMax and RLimit start from the first collected stage and become the maximum
                ' stiffness and maximum displacement of the selected kind.
                RxMax = SCo(0)

                If DrawDXP = True Then
                    RLimit = DXPc(0)
                Else
                    RLimit = DXc(0)
                End If

                For i = 0 To CI
                    RxMax = Math.Max(RxMax, SCo(i))
                    If DrawDXP = True Then
                        RLimit = Math.Max(RLimit, DXPc(i))
                    Else
                        RLimit = Math.Max(DXc(i), RLimit)
                    End If
                Next i

                GR1.Xmax = RxMax
                GR1.Xmin = 0
                GR1.Ymin = 0
                If DrawDXP = True Then
                    ' In percent mode Ymax is the next whole percent above the maximum. For
                    ' example, RLimit 0.6 gives Ymax 1, and RLimit 3.2 gives Ymax 4. A result
                    ' below 1 is raised to 1.
                    GR1.Ymax = Int(RLimit / 1) * 1 + 1
                    GR1.Ymax = Math.Max(GR1.Ymax, 1)
                    GR1.Ytitle = "Dx/H (%)"
                    GR1.MajorGridY = 0.1
                    GR1.MinorGridY = 0.05
                    ' Grid spacing widens with Ymax: above 5 it is 1/0.5, strictly between 2 and 5
                    ' it is 1/0.2, and otherwise it stays 0.1/0.05. A Ymax of exactly 5 therefore
                    ' keeps the fine grid.
                    If GR1.Ymax > 5 Then
                        GR1.MajorGridY = 1
                        GR1.MinorGridY = 0.5
                    End If
                    If GR1.Ymax < 5 And GR1.Ymax > 2 Then
                        GR1.MajorGridY = 1
                        GR1.MinorGridY = 0.2
                    End If
                Else

                    ' For absolute displacement the grid depends on units. US customary uses
                    ' 1/0.25, or 5/1 above 10 in. Systems at or above US_Metric change the Y grid
                    ' only when RLimit exceeds 20.
                    Select Case MyInfo.UnitSystem
                        Case UnitSystem.US_Customary
                            GR1.Ytitle = "dx (" + "in" + ")"
                            GR1.MajorGridY = 1
                            GR1.MinorGridY = 0.25
                            If RLimit > 10 Then
                                GR1.MajorGridY = 5
                                GR1.MinorGridY = 1
                            End If


                        Case Is >= UnitSystem.US_Metric
                            GR1.Ytitle = "dx (" + MyI.UnitD + ")"
                            GR1.MajorGridX = 2
                            GR1.MinorGridX = 0.5
                            If RLimit > 20 Then
                                GR1.MajorGridY = 10
                                GR1.MinorGridY = 2
                            End If

                    End Select

                    ' Ymax is rounded up to the next full major grid step. For example, RLimit
                    ' 12.3 with major grid 5 gives Int(2.46)*5 + 5 = 15.
                    GR1.Ymax = Int(RLimit / GR1.MajorGridY) * GR1.MajorGridY + GR1.MajorGridY
                End If
                GR1.Ymin = 0
                GR1.MajorGridPenX = Pens.Black
                GR1.MinorGridPenX = Pens.Gray
                GR1.MinorGridPenY = Pens.Gray
                GR1.MajorGridPenY = System.Drawing.Pens.Black
                GR1.UseMajorGridX = True
                GR1.UseMinorGridX = True
                GR1.UseMajorGridY = True
                GR1.UseMinorGridY = False
                GR1.UseAutoScaleX = True
                GR1.UseAutoScaleY = True
                GR1.ReverseY = True
                GR1.YaxisPen = System.Drawing.Pens.Black
                GR1.XaxisPen = System.Drawing.Pens.Black
                If DrawDXP = False Then
                    GR1.UseMinorGridY = True

                End If
                ' The log X axis spans at least 10 to 10000. Xmin 10 matches the first stiffness
                ' used by DrawCloughFS_new.
                GR1.Xmax = Math.Max(GR1.Xmax, 10000)
                GR1.Xmin = 10
            End If

            ' Reference lines for FS 1.1, 1.4 and 2.0 are drawn in separate Try blocks, so one
            ' failing does not stop the others. DXPmax is passed as the height used for scaling.
            If DrawMyAxes = True Then
                Dim g1 As Double
                Try
                    DrawCloughFS_new(graph, mywidth, myheight, GR1, 1.1, MyI, DXPmax, DrawDXP, MyXo, MyYo, _
                                        40, 120)
                Catch ex As Exception

                End Try
                Try
                    DrawCloughFS_new(graph, mywidth, myheight, GR1, 1.4, MyI, DXPmax, DrawDXP, MyXo, MyYo, _
                                      40, 120)

                Catch ex As Exception

                End Try
                Try
                    DrawCloughFS_new(graph, mywidth, myheight, GR1, 2.0, MyI, DXPmax, DrawDXP, MyXo, MyYo, _
                                40, 120)
                Catch ex As Exception

                End Try
            End If


            ' factors of safety
            Try
                ' Only positive stiffnesses were collected, so this holds whenever CI >= 0. The
                ' stage points are drawn as red circles, and the legend shows the first collected
                ' stage's FS.
                If SCo(0) >= 0 Then
                    If DrawDXP = True Then
                        Dim GCx As New GraphCurve("FS " & Math.Round(FSc(0), 2), Drawing.Color.Red, SCo, DXPc)
                        GCx.Symbol = ZedGraph.SymbolType.Circle
                        graph.addCurve(GCx)
                    Else
                        Dim GCx As New GraphCurve("FS " & Math.Round(FSc(0), 2), Drawing.Color.Red, SCo, DXc)
                        GCx.Symbol = ZedGraph.SymbolType.Circle
                        graph.addCurve(GCx)
                    End If

                End If
            Catch ex As Exception

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Builds one constant factor-of-safety line by sampling CloughEQ at 1..9 times each power of
    ''' ten of stiffness, from 10 up to MyG.Xmax. It keeps points inside MyG's Y range and adds the
    ''' curve only if at least two points remain.
    ''' </summary>
    Public Sub DrawCloughFS_new(ByRef graph As CorrelationValuePicker, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyG As GraphSetting, ByRef FS As Double, ByRef MyI As ProjectInformation, ByRef Htemp As Double, ByRef DrawDXP As Boolean, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xsp As Integer, ByRef Ysp As Integer)
        'draws a line with a constant factor of safety
        Dim DxvsSys(), dx() As Double
        Dim Stiff As Double
        Dim dxX As Double
        Dim m, sc, mstart As Integer
        Dim dShift As Double = 1.0
        Dim dStiffStep As Double = 10
        ' For absolute displacement the percent result is scaled by Htemp/100. It is then
        ' multiplied by 12 for US customary units, matching the inch axis title, or by MyI.ConvLD
        ' for systems at or above US_Metric.
        If DrawDXP = False Then
            dShift = Htemp / 100
            Select Case MyI.UnitSystem
                Case UnitSystem.US_Customary
                    dShift *= 12
                Case Is >= UnitSystem.US_Metric
                    dShift *= MyI.ConvLD
            End Select
        End If

        sc = -1
        Stiff = 10.0#
        dStiffStep = 10
        mstart = 1
        ' When the percent axis tops out at exactly 1, FS 1.4 and 1.1 start with one extra point
        ' at stiffness 43 or 202. Sampling then resumes at 50 (step 10) or 300 (step 100). These
        ' start points skip the Y-range check.
        If DrawDXP = True Then
            If FS = 1.4 Then
                If MyG.Ymax = 1 Then
                    sc = sc + 1

                    Stiff = 43.0#
                    dxX = CloughEQ(Stiff, FS) * dShift
                    ReDim Preserve DxvsSys(sc), dx(sc)
                    DxvsSys(sc) = Stiff
                    dx(sc) = dxX
                    Stiff = 50
                    dStiffStep = 10
                    mstart = 5


                End If
            ElseIf FS = 1.1 Then
                If MyG.Ymax = 1 Then
                    sc = sc + 1

                    Stiff = 202
                    dxX = CloughEQ(Stiff, FS) * dShift
                    ReDim Preserve DxvsSys(sc), dx(sc)
                    DxvsSys(sc) = Stiff
                    dx(sc) = dxX
                    Stiff = 300
                    dStiffStep = 100

                    mstart = 3
                End If
            End If
        End If

        ' Each pass of the inner loop covers one decade. Starting at 10 with step 10 gives 10, 20,
        ' ..., 90 and leaves Stiff at 100; the step then becomes 100 for 100..900. Exit Do stops
        ' both loops as soon as Stiff passes Xmax.
        Do While Stiff <= MyG.Xmax
            For m = mstart To 9
                If Stiff > MyG.Xmax Then
                    Exit Do

                End If
                dxX = CloughEQ(Stiff, FS) * dShift

                ' Points outside [Ymin, Ymax] are dropped, but sampling continues, so the line can
                ' reappear further along.
                If dxX <= MyG.Ymax And dxX >= MyG.Ymin Then
                    sc = sc + 1
                    ReDim Preserve DxvsSys(sc), dx(sc)
                    DxvsSys(sc) = Stiff
                    dx(sc) = dxX
                End If
                Stiff += dStiffStep
            Next

            dStiffStep *= 10
            mstart = 1
        Loop


        Try
            ' sc is the last index, so sc >= 1 means at least two points, the minimum for a line.
            If sc >= 1 Then
                Dim GCx As New GraphCurve("FS " & Math.Round(FS, 2), Drawing.Color.Black, DxvsSys, dx)
                graph.addCurve(GCx)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Plots five cost series against stage index 0..Count-1: total, wall, support, dewatering and
    ''' excavation. Y limits and grid come from the last stage's total cost.
    ''' </summary>
    Public Sub Draw_TotalCostGraph_vs_STage_new(ByRef graph As CorrelationValuePicker, ByRef ST As List(Of Stage), ByRef C As COST, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xsp As Integer, ByRef Ysp As Integer)
        Dim s As Integer
        Dim kk As Integer = ST.Count - 1

        ' CC rows are the five series, in the same order as ds, and columns are stages.
        Dim Sx(kk), CC(4, kk), DR As Double

        For s = 0 To kk
            Sx(s) = s
            CC(0, s) = ST(s).Cost_S.C_Total
            CC(1, s) = ST(s).Cost_S.Cwall
            ' Support cost is the sum of Ctb, Cstruts and Cslabs for the stage.
            DR = ST(s).Cost_S.Ctb
            DR += ST(s).Cost_S.Cstruts
            DR += ST(s).Cost_S.Cslabs
            CC(2, s) = DR
            CC(3, s) = ST(s).Cost_S.Cwtr_T
            CC(4, s) = ST(s).Cost_S.CexcT
        Next s

        Dim ds(4) As DataSeriesSettings
        Dim GD() As Double
        Dim CUN As System.Drawing.Pen
        Dim GSt As GraphSetting

        CUN = New Pen(Drawing.Color.Black)

        CUN.Color = Color.Black
        CUN.Width = 1

        ' Every series gets the same marker, pen and label settings; only colour, title, marker
        ' style and the thicker total-cost pen differ. Only Title and ForeColor reach the curves
        ' created below.
        For s = 0 To 4

            ds(s).MarkSize = 7
            ds(s).MarkStyle = s
            ds(s).MyPen = New System.Drawing.Pen(Drawing.Color.Black)
            ds(s).nData = kk
            ds(s).MyPen.Width = 2
            ds(s).ShowYvalues = True
            ds(s).ShowXvalues = False
            ds(s).AutoLine = True
            ds(s).BackColor = Color.Yellow
            ds(s).UseBackColor = True
        Next s

        ds(0).MyPen.Width = 3
        ds(0).ForeColor = Color.Black
        ds(1).ForeColor = Color.Gray

        ds(2).ForeColor = Color.Red
        ds(3).ForeColor = Color.Blue
        ds(4).ForeColor = Color.Brown

        ds(0).Title = "Total stage cost"
        ds(1).Title = "Wall cost"
        ds(2).Title = "Total support cost"
        ds(3).Title = "Total dewatering cost"
        ds(4).Title = "Total excavation cost"

        ds(0).MyPen.Color = Color.Black
        ds(1).MyPen.Color = Color.Gray
        ds(2).MyPen.Color = Color.Red
        ds(3).MyPen.Color = Color.Blue
        ds(4).MyPen.Color = Color.Brown

        Dim GRDiv As Integer
        Dim LX As List(Of Double)
        Dim BTE As Double

        Try

            GSt.ReverseY = True

            GSt.ReverseX = False

            GSt.CrossX_Y = 0

            GSt.CrossY_X = 0
            GSt.LegendLocate = 0
            GSt.MajorGridPenX = New Pen(Color.Black)

            GSt.MinorGridPenY = New Pen(Color.LightGray)

            GSt.MajorGridPenY = New Pen(Color.Black)

            GSt.MinorGridPenX = New Pen(Color.LightGray)

            GSt.MajorGridPenX.Color = Color.DarkGray


            GSt.MajorGridPenY.Color = Color.DarkGray
            GSt.MajorGridX = 1
            GSt.MinorGridPenX.Color = Color.LightGray

            GSt.MinorGridPenY.Color = Color.LightGray

            GSt.MinorGridX = 1
            GSt.TickSizeX = 10
            GSt.TickSizeY = 10

            GSt.ShowLegend = True

            GSt.UseAutoScale = True
            GSt.UseMajorGridX = True
            GSt.UseMajorGridY = True
            GSt.UseMinorGridY = True
            GSt.UseMinorTickY = False
            GSt.UseMinorGridX = False
            GSt.UseMinorTickY = False
            GSt.XaxisPen = New System.Drawing.Pen(Drawing.Color.Black)
            GSt.YaxisPen = New System.Drawing.Pen(Drawing.Color.Black)
            GSt.XaxisPen.Color = Color.Black
            GSt.YaxisPen.Color = Color.Black
            GSt.Xmax = kk + 1
            GSt.Xmin = 0
            GSt.Xtitle = "Stage Number"
            Try
                ' If the currency description cannot be read, a blank title is used instead of
                ' aborting the chart.
                GSt.Ytitle = C.CUR.DES.ToString
            Catch ex As Exception
                GSt.Ytitle = " "
            End Try
            GSt.Ymin = 0
            GSt.Ymax = Int(CC(0, kk) / 10) * 10

            ' BTE is the power of ten whose bracket holds the last total. For example, DR = 2350
            ' gives BTE 1000, so Ymax = Math.Round(3.35) * 1000 = 3000. DR = 2600 gives Round(3.6)
            ' = 4 and Ymax 4000.
            DR = CC(0, kk)
            If DR >= 0 And DR <= 100 Then
                BTE = 10
            End If
            If DR > 100 And DR <= 1000 Then
                BTE = 100
            End If
            If DR > 1000 And DR <= 10000 Then
                BTE = 1000
            End If
            If DR > 10000 And DR <= 100000 Then
                BTE = 10000
            End If
            If DR > 100000 And DR <= 1000000 Then
                BTE = 100000
            End If
            If DR > 1000000 And DR <= 10000000.0# Then
                BTE = 1000000
            End If
            If DR > 10000000.0# And DR <= 100000000.0# Then
                BTE = 10000000.0#
            End If
            ' A total that is negative or above 1e8 leaves BTE at zero, so the grid is derived
            ' from the earlier Ymax, Int(total/10)*10, instead.
            If BTE > 0 Then
                GSt.Ymax = Math.Round((DR / BTE) + 1) * BTE
                GSt.MajorGridY = BTE
                GSt.MinorGridY = BTE / 2
            Else
                GSt.MajorGridY = GSt.Ymax / 10
                GSt.MinorGridY = GSt.MajorGridY / 2


            End If
            ' A zero Ymax, for example when all totals are below 10 and BTE stayed zero, is
            ' replaced by 100 so the axis has a range.
            If GSt.Ymax = 0 Then
                GSt.Ymax = 100
            End If
            Try
                SetDrawingScales(GSt, MyWidth, MyHeight, Xsp, Ysp)
            Catch ex As Exception

            End Try
            ' GD is sized once and refilled for each series before its curve is created.
            ReDim GD(kk)

            For s = 0 To 4
                For DR = 0 To kk
                    GD(DR) = CC(s, DR)
                Next DR
                Dim GCs As New GraphCurve(ds(s).Title, ds(s).ForeColor, Sx, GD)
                graph.addCurve(GCs)
            Next s

            graph.GraphTitle = "COST ESTIMATION SUMMARY VS. EXCAVATION STAGE"
            graph.XAxisTitle = "Stage Number"
            graph.YAxisTitle = "$"

        Catch ex As Exception

        End Try

    End Sub

End Module
End Namespace
