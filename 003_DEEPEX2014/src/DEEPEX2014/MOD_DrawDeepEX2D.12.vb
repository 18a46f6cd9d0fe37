' Sets up axis ranges, grids and series styles for per-stage wall result graphs, and draws boring
' logs with their side graphs onto a section drawing. SetGraphLIMS fills a GraphSetting with
' elevation and value limits, grid steps and titles for the result types listed for one stage.
' SetGraphDataSettings gives each listed type its series title, pen and marker. SetGraphScaleY
' turns the Y range into pixels per unit, so it needs the Ymin and Ymax that SetGraphLIMS sets.
' DrawMyBorings places the section's boring either as a table beside the ground surface, followed
' by SPT, CPT, lab test, statistical and strength graphs laid out by running pixel offsets, or at
' the boring's own X position, and reports through a ByRef flag whether it went to the right.
Option Strict Off
Option Explicit On
Imports System.Math
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_Graphics
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_FinnishSand
Imports MathNet.Numerics.Optimization
Imports DEEPEX2014.MOD_TSPolygonClass
Imports DEEPEX2014.MOD_DoubleSurfaceClass
Imports DEEPEX2014.MOD_WaterTable
Imports DEEPEX2014.MOD_BoringClass
Imports System.Drawing.Drawing2D
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports DEEPEX2014.MOD_2D_TOPO
Imports System.Configuration.ConfigurationManager
Imports StaticChen_Modulus
Imports DeepLab
Imports DEEPEX2014.StaticMaterials
Imports DEEPEX2014.MOD_PropertiesSoil

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Class DrawDeepEX2D
        ''' <summary>
        ''' Fills GS for stage MyN from the result-type codes in GRI.IncludedGR. Each listed code
        ''' overwrites the X title and X grid steps, so the last listed code decides them, while
        ''' minX and maxX carry over from one code to the next. For the pressure codes minX holds a
        ''' positive magnitude for the negative side and is only negated after the loop. Both limits
        ''' are then widened to whole major grid steps plus one extra step of margin.
        ''' </summary>
        Public Shared Sub SetGraphLIMS(ByRef MyW As MOD_WallResults.WallResults, ByVal MyN As Integer, ByRef GRI As MOD_Reports.Graph_I, ByRef GS As MODgraphs.GraphSetting, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim IndexJ As Integer
            Dim IndexI As Integer

            Dim minX As Double = 0
            Dim maxX As Double = 0
            Dim ValueI As Double
            Dim ValueJ As Double

            Dim Xtitle As String
            Dim MinorGridXForMoment As Boolean = False

            ' Divisor for moment and shear (codes 4 and 5), read from the wall section that this
            ' wall instance points to through MyWallIndex.
            Dim Section_thickness As Double = P3.WallSections(MyWinst.MyWallIndex).S

            ' The elevation range is snapped with a 10-unit step here whatever the unit system;
            ' the Y grid steps are set again per unit system after the X limits are done.
            GS.MajorGridY = 10.0
            GS.MinorGridY = 2

            ' Rounds the wall top down to a multiple of 10 and adds one step, and the bottom (Top
            ' - L) down and subtracts one step. Example: Top 100 and L 35 give Ymax 110 and Ymin
            ' 50. Int floors, so a bottom of -12 becomes -20 and then -30.
            GS.Ymax = Int(MyWinst.Top / GS.MajorGridY) * GS.MajorGridY + GS.MajorGridY
            GS.Ymin = Int((MyWinst.Top - MyWinst.L) / GS.MajorGridY) * GS.MajorGridY - GS.MajorGridY
            minX = 0
            maxX = 0

            ' Codes 0 to 7 are handled; any other code leaves limits, grid steps and title as they
            ' were.
            For IndexI = 0 To GRI.IncludedGR.GetUpperBound(0)
                Select Case GRI.IncludedGR(IndexI)
                    Case 0
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case 2 'metric
                                Xtitle = "Pressure (kPa)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10
                        End Select

                        For IndexJ = 0 To MyW.GetNd()
                            ValueI = MyW.SpLI(IndexJ).R(MyN) + MyW.WpresL(IndexJ, MyN)
                            minX = Math.Max(ValueI, minX)
                            ValueI = MyW.SpLJ(IndexJ).R(MyN) + MyW.WpresL(IndexJ, MyN)
                            minX = Math.Max(ValueI, minX)

                            ValueJ = MyW.SpRI(IndexJ).R(MyN) + MyW.WpresR(IndexJ, MyN)
                            maxX = Math.Max(ValueJ, maxX)
                            ValueJ = MyW.SpRJ(IndexJ).R(MyN) + MyW.WpresR(IndexJ, MyN)
                            maxX = Math.Max(ValueJ, maxX)
                        Next

                        IndexJ = MyW.GetNd()
                        maxX = maxX
                    ' Code 1: the same scan as code 0 without water pressure. When the two peaks
                    ' add up to more than 8 ksf or 400 kPa the grid coarsens; for example peaks of
                    ' 5 and 4 ksf sum to 9, giving a major step of 2.0 and a minor step of 0.5.
                    Case 1
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 1.0
                                GS.MinorGridX = 0.25
                            Case 2 'metric
                                Xtitle = "Pressure (kPa)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10
                        End Select


                        For IndexJ = 0 To MyW.GetNd()
                            ValueI = MyW.SpLI(IndexJ).R(MyN)
                            minX = Math.Max(ValueI, minX)
                            ValueI = MyW.SpLJ(IndexJ).R(MyN)
                            minX = Math.Max(ValueI, minX)

                            ValueJ = MyW.SpRI(IndexJ).R(MyN)
                            maxX = Math.Max(ValueJ, maxX)
                            ValueJ = MyW.SpRJ(IndexJ).R(MyN)
                            maxX = Math.Max(ValueJ, maxX)
                        Next

                        maxX = maxX

                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                If Abs(maxX) + Abs(minX) > 8 Then
                                    Xtitle = "Pressure (ksf)"
                                    GS.MajorGridX = 2.0
                                    GS.MinorGridX = 0.5
                                End If
                            Case 2 'metric
                                If Abs(maxX) + Abs(minX) > 400 Then
                                    Xtitle = "Pressure (kPa)"
                                    GS.MajorGridX = 100
                                    GS.MinorGridX = 25
                                End If
                        End Select
                    ' Code 2: QpresI and QpresJ. minX takes the largest absolute value, so
                    ' negative values widen the negative side, while maxX takes the largest signed
                    ' value.
                    Case 2
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case 2 'metric
                                Xtitle = "Pressure (kPa)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10
                        End Select

                        For IndexJ = 0 To MyW.GetNd()
                            ValueI = MyW.QpresI(IndexJ, MyN)
                            ValueJ = MyW.QpresJ(IndexJ, MyN)
                            minX = Math.Max(Math.Abs(-ValueI), minX)
                            minX = Math.Max(Math.Abs(-ValueJ), minX)
                            maxX = Math.Max(ValueI, maxX)
                            maxX = Math.Max(ValueJ, maxX)
                        Next

                        maxX = maxX

                        ' Same span test as code 1: the sum of both side peaks decides whether the
                        ' coarser 2.0/0.5 or 100/25 steps replace the defaults.
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                If Abs(maxX) + Abs(minX) > 8 Then
                                    Xtitle = "Pressure (ksf)"
                                    GS.MajorGridX = 2.0
                                    GS.MinorGridX = 0.5
                                End If
                            Case 2 'metric
                                If Abs(maxX) + Abs(minX) > 400 Then
                                    Xtitle = "Pressure (kPa)"
                                    GS.MajorGridX = 100
                                    GS.MinorGridX = 25
                                End If
                        End Select
                    ' Code 3: water pressure alone, WpresL on the negative side and WpresR on the
                    ' positive side, with the same coarse-grid switch.
                    Case 3
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case 2 'metric
                                Xtitle = "Pressure (kPa)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10
                        End Select

                        For IndexJ = 0 To MyW.GetNd()
                            ValueI = MyW.WpresL(IndexJ, MyN)
                            minX = Math.Max(ValueI, minX)
                            ValueJ = MyW.WpresR(IndexJ, MyN)
                            maxX = Math.Max(ValueJ, maxX)
                        Next

                        maxX = maxX

                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                If Abs(maxX) + Abs(minX) > 8 Then
                                    Xtitle = "Pressure (ksf)"
                                    GS.MajorGridX = 2.0
                                    GS.MinorGridX = 0.5
                                End If
                            Case 2 'metric
                                If Abs(maxX) + Abs(minX) > 400 Then
                                    Xtitle = "Pressure (kPa)"
                                    GS.MajorGridX = 100
                                    GS.MinorGridX = 25
                                End If
                        End Select

                    ' Code 4: moment divided by S and sign-flipped for plotting. Unlike the
                    ' pressure codes, minX is a true signed minimum here, so it is already
                    ' negative when any plotted value is.
                    Case 4
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Wall Bending Moment (k-ft/ft)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10.0

                                For IndexJ = 0 To MyW.GetNd()
                                    ValueI = -(MyW.RES.M(IndexJ, MyN) / Section_thickness)
                                    minX = Math.Min(ValueI, minX)
                                    maxX = Math.Max(ValueI, maxX)
                                Next

                                ' With envelopes shown, the envelope extremes MmaxN and MmaxP
                                ' replace every value gathered so far, including values from codes
                                ' listed earlier.
                                If (Show_Envelopes) Then
                                    minX = -(MyW.RES.MmaxN / Section_thickness)
                                    maxX = -(MyW.RES.MmaxP / Section_thickness)
                                End If

                                ' English moments beyond 400 k-ft/ft in either direction switch to
                                ' 100/50 steps.
                                If (maxX > 400 Or minX < -400) Then
                                    GS.MajorGridX = 100
                                    GS.MinorGridX = 50
                                End If
                            Case 2 'metric
                                Xtitle = "Wall Bending Moment (kN-m/m)"
                                GS.MajorGridX = 200
                                GS.MinorGridX = 25

                                For IndexJ = 0 To MyW.GetNd()
                                    ValueI = -(MyW.RES.M(IndexJ, MyN) / Section_thickness)
                                    minX = Math.Min(ValueI, minX)
                                    maxX = Math.Max(ValueI, maxX)
                                Next

                                If (Show_Envelopes) Then
                                    minX = -(MyW.RES.MmaxN / Section_thickness)
                                    maxX = -(MyW.RES.MmaxP / Section_thickness)
                                End If

                                ' Beyond 1000 kN-m/m the metric steps scale with the largest
                                ' magnitude, giving about five major divisions per side: a peak of
                                ' 1500 gives a major step of 300 and a minor step of 150.
                                If (maxX > 1000 Or minX < -1000) Then
                                    GS.MajorGridX = Math.Max(Math.Abs(maxX), Math.Abs(minX)) / 5
                                    GS.MinorGridX = Math.Max(Math.Abs(maxX), Math.Abs(minX)) / 10
                                End If
                        End Select

                        ' The flag carries this choice to the UseMinorGridX assignment after the
                        ' loop, which otherwise turns the minor X grid off.
                        GS.UseMinorGridX = True
                        MinorGridXForMoment = True

                        maxX = maxX
                    ' Code 5: shear at both ends VI and VJ divided by S, tracked as a true signed
                    ' minimum and maximum over nodes 0 to Nd.
                    Case 5
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Wall Shear (k/ft)"
                                GS.MajorGridX = 10
                                GS.MinorGridX = 5.0
                            Case 2 'metric
                                Xtitle = "Wall Shear (kN/m)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10
                        End Select

                        For IndexJ = 0 To MyW.Nd()
                            ValueI = MyW.RES.VJ(IndexJ, MyN) / Section_thickness
                            minX = Math.Min(ValueI, minX)
                            maxX = Math.Max(ValueI, maxX)
                            ValueJ = MyW.RES.VI(IndexJ, MyN) / Section_thickness
                            minX = Math.Min(ValueJ, minX)
                            maxX = Math.Max(ValueJ, maxX)
                        Next
                        maxX = maxX
                    ' Code 6: deflection. Both limits are reset to a seed of 2 in (4 cm metric),
                    ' which drops values gathered for earlier codes; maxX therefore never falls
                    ' below the seed, and a positive minX is negated after the loop so the
                    ' negative side still gets room.
                    Case 6
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Lateral Wall Deflection (inch)"
                                minX = 2.0
                                maxX = 2.0
                                GS.MajorGridX = 1.0
                                GS.MinorGridX = 0.25

                                For IndexJ = 0 To MyW.Nd()
                                    ValueI = MyW.dx(IndexJ, MyN)
                                    minX = Math.Min(ValueI, minX)
                                    maxX = Math.Max(ValueI, maxX)
                                Next

                                ' Deflections beyond 10 in either way switch to 5/1 steps; the
                                ' metric branch does the same past 20 cm with 10/2 steps.
                                If (maxX > 10 Or minX < -10) Then
                                    GS.MajorGridX = 5
                                    GS.MinorGridX = 1
                                End If

                            Case 2 'metric
                                Xtitle = "Lateral Wall Deflection (cm)"
                                minX = 4.0
                                maxX = 4.0
                                GS.MajorGridX = 2.0
                                GS.MinorGridX = 0.5

                                For IndexJ = 0 To MyW.Nd()
                                    ValueI = MyW.dx(IndexJ, MyN)
                                    minX = Math.Min(ValueI, minX)
                                    maxX = Math.Max(ValueI, maxX)
                                Next

                                If (maxX > 20 Or minX < -20) Then
                                    GS.MajorGridX = 10
                                    GS.MinorGridX = 2
                                End If

                        End Select
                    ' Code 7: EQI and EQJ. minX collects the largest magnitude and maxX the
                    ' largest negated value, matching a sign flip of this series; minX is made
                    ' negative right here rather than at the end.
                    Case 7
                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                Xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case 2 'metric
                                Xtitle = "Pressure (kPa)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10
                        End Select

                        For IndexJ = 0 To MyW.Nd()
                            ValueI = MyW.EQI(IndexJ, MyN)
                            ValueJ = MyW.EQJ(IndexJ, MyN)
                            minX = Math.Max(Abs(ValueI), minX)
                            minX = Math.Max(Abs(ValueJ), minX)
                            maxX = Math.Max(-ValueI, maxX)
                            maxX = Math.Max(-ValueJ, maxX)
                        Next

                        maxX = maxX
                        minX = -minX

                        Select Case MyInfo.UnitSystem
                            Case 1 'English
                                If Abs(maxX) + Abs(minX) > 8 Then
                                    Xtitle = "Pressure (ksf)"
                                    GS.MajorGridX = 2.0
                                    GS.MinorGridX = 0.5
                                End If
                            Case 2 'metric
                                If Abs(maxX) + Abs(minX) > 400 Then
                                    Xtitle = "Pressure (kPa)"
                                    GS.MajorGridX = 100
                                    GS.MinorGridX = 25
                                End If
                        End Select
                        maxX = maxX
                End Select
            Next

            ' Pressure codes leave minX as a positive magnitude; this puts it on the negative side
            ' of the axis. A minX already zero or negative is kept as is.
            If minX > 0 Then minX = -minX

            ' Snaps both limits outward using the MajorGridX of the last listed code, then adds
            ' one more step. Example with step 0.5: minX -3.2 gives Int(6.4) = 6, so -3.0 - 0.5 =
            ' -3.5; maxX 1.3 gives Int(2.6) = 2, so 1.0 + 0.5 = 1.5. An exact multiple still gets
            ' the extra step: maxX 2.0 becomes 2.5.
            minX = -Int(Math.Abs(minX / GS.MajorGridX)) * GS.MajorGridX - GS.MajorGridX
            maxX = Int(maxX / GS.MajorGridX) * GS.MajorGridX + GS.MajorGridX

            GS.Xmax = maxX
            GS.Xmin = minX

            ' These Y steps replace the 10-unit step used to snap Ymin and Ymax, so metric graphs
            ' draw 2 m major lines on a range snapped to 10 m.
            Select Case MyInfo.UnitSystem
                Case 1 'English
                    GS.MajorGridY = 10.0
                    GS.MinorGridY = 2
                    GS.Ytitle = "Z(ft)"
                Case 2 'metric
                    GS.MajorGridY = 2.0
                    GS.MinorGridY = 1
                    GS.Ytitle = "Z(m)"
            End Select

            GS.UseAutoScale = True
            GS.MajorGridPenX = New Pen(Color.DarkGray)
            GS.MajorGridPenX.Width = 1.0
            GS.MajorGridPenY = New Pen(Color.LightGray)
            GS.MajorGridPenY.Width = 1.0
            GS.MinorGridPenX = New Pen(Color.LightGray)
            GS.MinorGridPenX.Width = 1.0
            GS.MinorGridPenY = New Pen(Color.DarkGray)
            GS.MinorGridPenY.Width = 1.0
            GS.LegendLocate = 3
            GS.ShowLegend = True
            GS.TickSizeX = 10
            GS.TickSizeY = 10
            GS.UseMajorGridX = True
            GS.UseMajorGridY = True
            GS.UseMajorTickX = True
            GS.UseMajorTickY = True
            ' Set after the loop, so only the moment flag decides the minor X grid, no matter what
            ' the cases set earlier.
            GS.UseMinorGridX = MinorGridXForMoment
            GS.UseMinorGridY = False
            GS.UseMinorTickX = False
            GS.UseMinorTickY = False

            ' If no listed code matched, or the unit system is neither 1 nor 2, Xtitle is still
            ' Nothing and concatenation treats it as empty, so the title ends after the colon.
            GS.Xtitle = "Stage " + CStr(MyN) + ": " & Xtitle
        End Sub

        ''' <summary>
        ''' Styles one series per entry of GRI.IncludedGR, writing to MyD2D at the same position, so
        ''' MyD2D needs at least as many elements as IncludedGR. Title and pen colour follow the
        ''' result-type code, and every series takes its point count from the wall of Staging(0).
        ''' </summary>
        Public Shared Sub SetGraphDataSettings(ByVal MyI As Integer, ByRef MyD2D() As MODgraphs.DataSeriesSettings, ByVal MyN As Integer, ByRef GRI As MOD_Reports.Graph_I, ByRef DS As DesignSection)
            Dim index1 As Integer
            Dim index2 As Integer
            Dim nGR As Integer

            nGR = GRI.IncludedGR.GetUpperBound(0)
            Dim MyTitle As String = ""

            For index2 = 0 To nGR
                index1 = GRI.IncludedGR(index2)
                ' MyTitle is declared outside the loop and not reset, so a code without a case
                ' here keeps the title of the previous entry.
                Select Case GRI.IncludedGR(index2)
                    Case 0
                        MyTitle = "Sht"
                    Case 1
                        MyTitle = "Sh"
                    Case 2
                        MyTitle = "q"
                    Case 3
                        MyTitle = "U"
                    Case 4
                        MyTitle = "M"
                    Case 5
                        MyTitle = "V"
                    Case 6
                        MyTitle = "dx"
                    Case 7
                        MyTitle = "EQ"
                End Select

                MyD2D(index2).Title = MyTitle
                MyD2D(index2).MyPen = New Pen(Color.Black)

                Select Case (GRI.IncludedGR(index2))
                    Case 0
                        MyD2D(index2).MyPen.Color = Color.Black 'I_Sht
                    Case 1
                        MyD2D(index2).MyPen.Color = Color.Blue 'I_Sh
                    Case 2
                        MyD2D(index2).MyPen.Color = Color.Red 'I_q
                    Case 3
                        MyD2D(index2).MyPen.Color = Color.Gray 'I_u
                    Case 4
                        MyD2D(index2).MyPen.Color = Color.Brown  'I_M
                    Case 5
                        MyD2D(index2).MyPen.Color = Color.Orange 'I_V
                    Case 6
                        MyD2D(index2).MyPen.Color = Color.PaleVioletRed 'I_dx
                    Case 7
                        MyD2D(index2).MyPen.Color = Color.DarkGoldenrod
                    ' Codes above 7 take a colour derived from the stage number instead of a fixed
                    ' one.
                    Case Is > 7
                        MyD2D(index2).MyPen.Color = MODgraphs.GetSystemColor(MyN)
                End Select

                MyD2D(index2).MyPen.Width = 2.0
                MyD2D(index2).MyPen.DashStyle = DashStyle.Solid
                MyD2D(index2).nData = DS.Staging(0).MyWall.Nd
                MyD2D(index2).AutoLine = True
                MyD2D(index2).UseLine = True

                ' Codes 0 to 5 use their own code as marker style; higher codes get a random style
                ' from 0 to 5, because Int(6 * Rnd()) floors a value in [0, 6).
                If (GRI.IncludedGR(index2) > 5) Then
                    index1 = CInt(Int(6 * Rnd()))
                End If

                MyD2D(index2).MarkStyle = index1
                MyD2D(index2).MarkSize = 5

                MyD2D(index2).UseBackColor = False
                MyD2D(index2).BackColor = Color.White
                ' ForeColor depends only on the stage number, so all series of one stage share it
                ' while pen colours differ by type.
                MyD2D(index2).ForeColor = MODgraphs.GetSystemColor(MyN)

                MyD2D(index2).ShowXvalues = False
                MyD2D(index2).ShowYvalues = False

            Next

        End Sub

        ''' <summary>
        ''' Pixels per unit elevation: the target height minus the top offset Yo and a 50-pixel
        ''' margin, over the Y span. Example: height 700, Yo 50 and a range of 50 to 110 give 600 /
        ''' 60 = 10 px per unit. target is late-bound, so any object with a Height member is
        ''' accepted.
        ''' </summary>
        Public Shared Sub SetGraphScaleY(ByRef target As Object, ByRef GS As MODgraphs.GraphSetting, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyInfo As MODprojectInfo.ProjectInformation)
            GS.ScaleY = (target.Height - Yo - 50) / (Math.Abs(GS.Ymax - GS.Ymin))
        End Sub

        ''' <summary>
        ''' Draws the boring picked by DS.BoringIndex. In the side modes it is drawn as a table at
        ''' the left end of the ground surface, or at the right end when the left side is lower,
        ''' followed by optional side graphs; otherwise it is drawn at its own X when that lies
        ''' inside the graph's X range. Exceptions in either branch are caught and dropped, so a
        ''' failed drawing leaves the rest of the picture intact and the flag is still written.
        ''' </summary>
        Public Shared Sub DrawMyBorings(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyB As List(Of Boring), ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal MyXo As Integer, ByVal MyYo As Integer, ByVal MyNst As Integer, ByRef DS As DesignSection, ByRef ShowTransparentB As Boolean, ByRef TransLevel As Integer, ByRef MyFont As Font, ByRef MyFontC As Font, ByRef DrawOnSideB As Integer, ByRef BoringIsDrawnOnRightB As Boolean, ByRef MyBoringTableWidth As Integer, ByRef Soils As List(Of Soil), ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim index1 As Integer
            Dim index2 As Integer
            Dim xSpt As Integer
            Dim xSptEND As Integer
            Dim SptWidth As Integer
            Dim BoringDrawOnRightSize As Integer
            Dim BoringOnRight As Boolean

            index2 = MyB.Count - 1
            BoringOnRight = False

            index1 = DS.BoringIndex

            If DrawOnSideB = BoringShow_OnSide Or DrawOnSideB = BoringShow_OnSideAndTable Then
                Try
                    ' Default position: pixel X of the first left-surface point of Staging(0),
                    ' mapped as MyXo + (X - Xmin) * ScaleX.
                    BoringDrawOnRightSize = (MyXo + (DS.Staging(0).S(0).SurfaceL(0).X - MyG.Xmin) * MyG.ScaleX)

                    If DS.GetNumberOfWalls() = 0 Then
                        ' With no walls, the last left-surface point is compared with the first
                        ' right-surface point at stage MyNst; if the left is lower the table moves
                        ' to the last right-surface point.
                        If DS.Staging(0).S(MyNst).SurfaceL(DS.Staging(0).S(MyNst).SurfaceL.GetUpperBound(0)).Y < DS.Staging(0).S(MyNst).SurfaceR(0).Y Then
                            BoringDrawOnRightSize = (MyXo + (DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X - MyG.Xmin) * MyG.ScaleX)
                            BoringOnRight = True
                        End If
                    Else
                        ' With walls, Staging(0) and Staging(WallCount) are each reduced to the
                        ' lower of their left-end and right-start elevations at stage MyNst, so
                        ' Staging needs at least WallCount + 1 entries; a lower first value moves
                        ' the table to the end of the right surface of Staging(WallCount).
                        Dim WallCount As Integer = DS.GetNumberOfWalls()
                        Dim ElTempLeft As Double = Math.Min(DS.Staging(0).S(MyNst).SurfaceL(DS.Staging(0).S(MyNst).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(MyNst).SurfaceR(0).Y)
                        Dim ElRightEL As Double = Math.Min(DS.Staging(WallCount).S(MyNst).SurfaceL(DS.Staging(WallCount).S(MyNst).SurfaceL.GetUpperBound(0)).Y, DS.Staging(WallCount).S(MyNst).SurfaceR(0).Y)

                        If ElTempLeft < ElRightEL Then
                            BoringDrawOnRightSize = (MyXo + (DS.Staging(WallCount).S(0).SurfaceR(DS.Staging(WallCount).S(0).SurfaceR.GetUpperBound(0)).X - MyG.Xmin) * MyG.ScaleX)
                            BoringOnRight = True
                        End If
                    End If

                    DrawBoringSectionTableFormat(g, MyB(index1), MyG, BoringDrawOnRightSize, MyYo, MyNst, DS, ShowTransparentB, TransLevel, MyFont, MyFontC, BoringOnRight, MyBoringTableWidth, Soils)

                    ' xSpt is the running left edge for side graphs, starting 15 px past the
                    ' table; an SPT graph moves it by 115 and xSptEND by the SPT width plus 15.
                    xSpt = MyXo + MyBoringTableWidth + 15
                    xSptEND = xSpt
                    SptWidth = 100

                    If Show_SPT Then

                        If P3.SPT_Records.Count > 0 Then
                            ' SPT is drawn only when records exist and this section points at one,
                            ' that is SPTindex is not negative.
                            If DS.SPTindex >= 0 Then
                                Dim X1 As Integer
                                X1 = xSpt

                                P3.SPT_Records(DS.SPTindex).DrawSPTgraph(g, MyI, MyG.ScaleY, P3.SPT_Records(DS.SPTindex).TopEL, MyXo, MyYo, MyFontSmall, MyFontSmall, SptWidth, MyG, DS, 40)
                                xSpt = xSpt + 115
                                xSptEND = xSptEND + SptWidth + 15
                            End If
                        End If
                    End If
                    ' The CPT block has its own handler, so a failure there skips only the
                    ' remaining CPT graphs and the later graphs still draw.
                    Try
                        If P3.DesignSections(nDesignSection).CPTindex >= 0 Then
                            Dim xCPT As Integer
                            xCPT = 0
                            Dim tstVal As Integer
                            ' tstVal is the wall's mapped pixel X minus 100 and MyXo; under 140
                            ' the CPT graphs start at offset 60 instead of 0. Each enabled graph
                            ' then adds 75, so a close wall with SBTN and qt shown adds 60 + 75 +
                            ' 75 = 210 to xSpt.
                            tstVal = (DS.Staging(0).MyWall.X - MyG.Xmin) * MyG.ScaleX - 100 - MyXo
                            If tstVal < 140 Then xCPT = 60

                            If Show_CPT_SBTN Then
                                P3.CPTlogs(DS.CPTindex).DrawSBTNgraph(g, DS.MyInfo, MyG.ScaleY, P3.CPTlogs(DS.CPTindex).z, MyXo, MyYo, MyFontMedium, MyFontSmall, 150, MyG, DS, xCPT)
                                xCPT = xCPT + 75
                            End If

                            If DrawMyResults(45) Then
                                P3.CPTlogs(DS.CPTindex).Draw_qtgraph(g, DS.MyInfo, MyG.ScaleY, P3.CPTlogs(DS.CPTindex).z, MyXo, MyYo, MyFontMedium, MyFontSmall, 150, MyG, DS, xCPT)
                                xCPT = xCPT + 75
                            End If

                            If DrawMyResults(46) Then
                                P3.CPTlogs(DS.CPTindex).Draw_fsgraph(g, DS.MyInfo, MyG.ScaleY, P3.CPTlogs(DS.CPTindex).z, MyXo, MyYo, MyFontMedium, MyFontSmall, 150, MyG, DS, xCPT)
                                xCPT = xCPT + 75
                            End If

                            If DrawMyResults(47) Then
                                P3.CPTlogs(DS.CPTindex).Draw_u2graph(g, DS.MyInfo, MyG.ScaleY, P3.CPTlogs(DS.CPTindex).z, MyXo, MyYo, MyFontMedium, MyFontSmall, 150, MyG, DS, xCPT)
                                xCPT = xCPT + 75
                            End If

                            xSpt = xSpt + xCPT
                        End If
                    Catch ex As Exception

                    End Try


                    ' xSptEND is rebuilt from the project's Left coordinate plus the running xSpt,
                    ' replacing the value from the SPT block; lab test and statistical graphs both
                    ' start there.
                    xSptEND = (DS.ProjectInfo.Left - MyG.Xmin) * MyG.ScaleX + xSpt
                    If MOD_GeotechTestGraph.GeotechTestGrapher.ResultsToBeDisplayed() Then
                        MOD_GeotechTestGraph.GeotechTestGrapher.DrawOnDS(g, DS, GeoTechData, MyG, MyXo, MyYo, xSptEND, MyB, SptWidth, MyFontMedium, MyFontSmall, 40, -1, -1)
                    End If
                    If MOD_SoilStatisticalGraphs.SoilStatisticalDrawGraph.ResultTobeDisplayed() Then
                        MOD_SoilStatisticalGraphs.SoilStatisticalDrawGraph.DrawOnDS(g, DS, SoilEstimationSets, MyG, MyXo, MyYo, xSptEND, MyB, SptWidth, MyFontMedium, MyFontSmall, 40, -1, -1)
                    End If

                    ' Strength graphs are anchored at the EL of MyLayers(1) of the section's
                    ' boring.
                    If Show_Soil_CF Then
                        DrawSuGraphs(g, MyI, MyG.ScaleY, MyB(DS.BoringIndex).MyLayers(1).EL, MyXo, MyYo, MyFontMedium, MyFontSmall, SptWidth, MyG, DS, 40, P3)
                    End If

                Catch ex As Exception

                End Try
            Else
                Try
                    ' Non-side mode: the boring is drawn only when its X lies within Xmin to Xmax
                    ' inclusive, 5 px left of its mapped position, and never counts as drawn on
                    ' the right.
                    If MyB(index1).X >= MyG.Xmin And MyB(index1).X <= MyG.Xmax Then
                        BoringDrawOnRightSize = (MyXo + (MyB(index1).X - MyG.Xmin) * MyG.ScaleX - 5)
                        DrawBoringSection(g, MyB(index1), MyG, BoringDrawOnRightSize, MyYo, MyNst, DS, ShowTransparentB, TransLevel, MyFont, MyFontC, Soils)
                    End If
                Catch ex As Exception
                End Try
            End If

            ' False unless the side mode reached one of the right-side choices above.
            BoringIsDrawnOnRightB = BoringOnRight
        End Sub

    End Class


End Module
End Namespace
