' Builds the horizontal value axes for the result diagrams drawn beside a wall in a section view,
' then draws them just above the wall top. Draw_MyXaxisSoilPressuresOnly turns the MyDrawMyResults
' flags into a compact AxType list and resizes MyG to match. It then scans the selected result
' arrays of one wall, or of all walls, to find a value range rounded to whole grid steps for each
' axis. Values from L-suffixed arrays are mostly negated into the lower bound and R-suffixed ones
' feed the upper bound, so each axis's zero can sit at the wall or at a stacking origin. Finally
' it picks a pixel-per-unit scale and a screen position for every axis, and returns AxType and MyG
' to the caller with ScaleY and the elevation limits copied from MyGS.
Option Strict Off
Option Explicit On

Imports System.Math
Imports MathNet.Numerics.Distributions
Imports TriangleNet.Meshing
Imports OpenTK
Imports Clipper2Lib
Imports netDxf.Entities
Imports System.Runtime.CompilerServices


Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' MyN selects the column read from every result array. Windex picks the wall in
        ''' DS.Staging, and CheckALL widens the range scan to walls 0 through DS.GetNumberOfWalls.
        ''' StackType 0 centres all axes on the wall one above another, -1 lays them side by side
        ''' going left of the wall, and 1 lays them going right.
        ''' </summary>
        Public Shared Sub Draw_MyXaxisSoilPressuresOnly(ByRef g As System.Drawing.Graphics,
                                          ByVal MyN As Integer, ByRef MyG() As MODgraphs.GraphSetting, ByVal MyGS As MODgraphs.GraphSetting, ByRef AxType() As Integer,
                                          ByVal Xo As Integer, ByVal Yo As Integer, ByVal CheckALL As Boolean, ByVal Windex As Integer, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef StackType As Integer, ByRef MyFontTitle As System.Drawing.Font, ByRef MyFont As System.Drawing.Font, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyDrawMyResults() As Boolean)

            Dim Ymin As Double
            Dim Ymax As Double
            Dim YY As Integer
            Dim WallPixelWidth As Integer
            Dim i As Integer, j As Integer
            Dim istr As Integer, STRATA As Integer
            Dim Wstart As Integer = Windex
            Dim [Wend] As Integer = Windex
            Dim stepn As Integer
            Dim w As Integer
            Dim y As Double
            Dim TextST As String = " "
            Dim MyScaleY As Double = MyGS.ScaleY
            Dim MyScaleX As Double = MyGS.ScaleX
            Dim Ax As Integer
            Dim Wallx0 As Integer, Wallx1 As Integer, Wally1 As Integer, XallTopLeft As Integer
            Dim MyPen As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim xR As Double
            Dim xL As Double
            Dim WallXLeft As Double = 0.0
            Dim MyTopEl As Double
            Dim MyTopEl2 As Double
            ' Pixel x of ProjectInfo.Left measured from MyGS.Xmin; the StackType 1 branches add it
            ' to turn positions measured from ProjectInfo.Left into graph pixels.
            XallTopLeft = CInt(Xo + (DS.ProjectInfo.Left - MyGS.Xmin) * MyScaleX)
            ' Starts from the wall's own top. When wall elements exist, the first element computes
            ' the combined top instead, and any exception from that call falls back to the wall
            ' top.
            MyTopEl = DS.Staging(Windex).MyWall.Top
            Try
                If DS.WallElements.Count <> 0 Then
                    MyTopEl = DS.WallElements(0).WallElementsTopEL(DS.Staging(Windex).MyWall, DS.WallElements, Windex)
                End If
            Catch ex As Exception
                MyTopEl = DS.Staging(Windex).MyWall.Top
            End Try
            ' The custom axis elevation difference moves every axis vertically by the same amount.
            If DS.UseCustomResultAxisElevation Then
                MyTopEl += DS.CustomAxisElevationDifference
            End If
            ' Screen y grows downward, so a higher top elevation gives a smaller row: row = Yo +
            ' (Ymax - elevation) * ScaleY.
            Wally1 = CInt(Yo + (MyGS.Ymax - MyTopEl) * MyScaleY)
            ' Unlike the later recomputation for StackType -1, this wall pixel is measured from
            ' ProjectInfo.Left rather than MyGS.Xmin. Wallx1 is the right boundary on the same
            ' basis.
            Wallx0 = CInt(Xo + (DS.Staging(Windex).MyWall.X - DS.ProjectInfo.Left) * MyScaleX)
            Wallx1 = CInt(Xo + (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * MyScaleX)
            If CheckALL = True Then
                If DS.GetNumberOfWalls > 0 Then
                    Select Case (Windex)
                        Case 0
                            ' When all walls are shown and a second wall exists, the first wall's
                            ' right limit is pulled in to two thirds of the gap between the walls.
                            Wallx1 = CInt(Min(Wallx1, Xo + (DS.Staging(0).MyWall.X + (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * 2 / 3 - MyGS.Xmin) * MyScaleX))
                        Case 1
                    End Select
                End If
            End If
            ' 50-pixel margin, reused as the end reserve and as the gap between stacked axes.
            Dim xrightEnd As Integer = 50
            ' Each case finds WallPixelWidth, the pixel room beside the wall minus the margin.
            ' With two walls it takes the tighter of both sides. Example: wall at X=10, xL=0 and
            ' 20 px per unit give 10*20-50 = 150.
            Select Case (StackType)
                Case -1
                    xL = DS.Staging(0).S(MyN).SurfaceL(0).X

                    WallPixelWidth = CInt((DS.Staging(0).MyWall.X - xL) * MyScaleX - xrightEnd)


                    If DS.GetNumberOfWalls > 0 Then
                        xR = DS.ProjectInfo.Right
                        [Wend] = CInt((xR - DS.Staging(1).MyWall.X) * MyScaleX - xrightEnd)
                        WallPixelWidth = Min(WallPixelWidth, [Wend])
                    End If
                    ' A boring shown beside the section takes 50 more pixels, but the width never
                    ' drops below the 50-pixel margin.
                    If ShowBoringOnSide >= BoringShow_OnSide Then
                        WallPixelWidth -= 50
                        WallPixelWidth = Max(WallPixelWidth, xrightEnd)
                    End If

                ' Overlay layout. With two walls the room is also capped by the gap between them,
                ' Wallx1 moves to the midpoint, and for the second wall WallXLeft becomes the
                ' pixel distance back to the first wall.
                Case 0
                    xL = DS.ProjectInfo.Left
                    xR = DS.ProjectInfo.Right
                    WallXLeft = 20
                    If DS.GetNumberOfWalls = 0 Then
                        WallPixelWidth = CInt((DS.Staging(0).MyWall.X - xL) * MyScaleX - xrightEnd)
                        If ShowBoringOnSide >= BoringShow_OnSide Then
                            WallPixelWidth -= 50
                            WallPixelWidth = Max(WallPixelWidth, xrightEnd)
                        End If

                        [Wend] = CInt((xR - DS.Staging(0).MyWall.X) * MyScaleX - xrightEnd)
                        WallPixelWidth = Min(WallPixelWidth, [Wend])
                        stepn = Max(WallPixelWidth, xrightEnd)
                    Else
                        WallPixelWidth = CInt((DS.Staging(0).MyWall.X - xL) * MyScaleX - xrightEnd)
                        [Wend] = CInt((xR - DS.Staging(1).MyWall.X) * MyScaleX - xrightEnd)
                        WallPixelWidth = Min(WallPixelWidth, [Wend])
                        [Wend] = CInt((DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * MyScaleX - xrightEnd)
                        WallPixelWidth = Min(WallPixelWidth, [Wend])
                        stepn = Max(WallPixelWidth, 80)
                        Wallx1 = CInt(Xo + (DS.Staging(0).MyWall.X + 0.5 * (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) - DS.ProjectInfo.Left) * MyScaleX)
                        If Windex = 1 Then WallXLeft = (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * MyScaleX
                    End If
                ' Right-hand stacking. With two walls the width is recomputed from the left
                ' surface point, as for -1, and a side boring reserves 100 pixels instead of 50.
                Case 1
                    xR = DS.ProjectInfo.Right
                    WallPixelWidth = CInt((xR - DS.Staging(0).MyWall.X) * MyScaleX - xrightEnd)
                    If DS.GetNumberOfWalls > 0 Then
                        xL = DS.Staging(0).S(MyN).SurfaceL(0).X
                        WallPixelWidth = CInt((DS.Staging(0).MyWall.X - xL) * MyScaleX - xrightEnd)


                        [Wend] = CInt((xR - DS.Staging(1).MyWall.X) * MyScaleX - xrightEnd)
                        WallPixelWidth = Min(WallPixelWidth, [Wend])
                    End If
                    If ShowBoringOnSide >= BoringShow_OnSide Then
                        WallPixelWidth -= 100
                        WallPixelWidth = Max(WallPixelWidth, xrightEnd)
                    End If
                    ' For the second wall while the left stack type is -1, the width is recomputed
                    ' exactly as in case -1.
                    If Windex = 1 And DS.StackDiagramsTypeL = -1 Then
                        xL = DS.Staging(0).S(MyN).SurfaceL(0).X
                        WallPixelWidth = CInt((DS.Staging(0).MyWall.X - xL) * MyScaleX - xrightEnd)
                        If DS.GetNumberOfWalls > 0 Then
                            xR = DS.ProjectInfo.Right
                            [Wend] = CInt((xR - DS.Staging(1).MyWall.X) * MyScaleX - xrightEnd)
                            WallPixelWidth = Min(WallPixelWidth, [Wend])
                        End If
                        If ShowBoringOnSide >= BoringShow_OnSide Then
                            WallPixelWidth -= 50
                            WallPixelWidth = Max(WallPixelWidth, xrightEnd)
                        End If
                    End If


            End Select
            ' Ax ends as the index of the last selected axis. At -1 nothing is selected, every
            ' later loop is skipped and no axis is drawn.
            Ax = -1


            ' Flags 5 and 8 to 22 are not read, so flag 6 maps to type 5, flag 7 to type 6 and
            ' flag 23 to type 7. The order built here is the drawing order of the axes.
            If (MyDrawMyResults(0) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 0
            End If
            If (MyDrawMyResults(1) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 1
            End If
            If (MyDrawMyResults(2) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 2
            End If
            If (MyDrawMyResults(3) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 3
            End If
            If (MyDrawMyResults(4) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 4
            End If
            If (MyDrawMyResults(6) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 5
            End If
            If (MyDrawMyResults(7) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 6
            End If
            If (MyDrawMyResults(23) = True) Then
                Ax += 1
                ReDim Preserve AxType(Ax)
                AxType(Ax) = 7
            End If

            ' Splits the room among the axes, leaving 30 px per axis. Example: WallPixelWidth=400
            ' with three axes gives 350/3-30 ≈ 87, and the floor keeps each axis at least 40 px
            ' wide.
            If StackType <> 0 And Ax >= 0 Then
                stepn = CInt(((WallPixelWidth - xrightEnd) / (Ax + 1)) - 30)
                stepn = Max(stepn, 40)
            ElseIf StackType = 0 Then


            End If

            ' Marks whether an axis has had its seeds, grid steps and title set, so that later
            ' walls extend the same running range instead of restarting it.
            Dim mySetup(Ax) As Boolean
            For i = 0 To Ax
                mySetup(i) = False
            Next i
            ' Scanning from wall 0 to DS.GetNumberOfWalls sizes each axis to cover every wall, so
            ' side-by-side diagrams share one scale.
            If CheckALL = True Then
                Wstart = 0
                [Wend] = DS.GetNumberOfWalls
            Else
                Wstart = Windex
                [Wend] = Windex
            End If
            Dim SdoPrintLimitState As Boolean = True


            If Ax >= 0 Then
                ReDim Preserve MyG(Ax)
                For j = 0 To Ax
                    For w = Wstart To [Wend]
                        If mySetup(j) = False Then
                            ' Seeds keep Ymax at least 1 (UnitSystem 1) or 10 (2 and above), so
                            ' the range never collapses to zero.
                            Select Case (MyInfo.UnitSystem)
                                Case 1
                                    Ymin = 1
                                    Ymax = 1
                                    MyG(j).MajorGridX = 1
                                    MyG(j).MinorGridX = 0.25
                                Case Is >= 2
                                    Ymin = 10
                                    Ymax = 10
                                    MyG(j).MajorGridX = 50
                                    MyG(j).MinorGridX = 10
                            End Select
                            Select Case (AxType(j))
                                Case 0
                                    TextST = "σ'h"
                                Case 1
                                    TextST = "σv"
                                Case 2
                                    TextST = "σ'v"
                                Case 3
                                    TextST = "w.net"
                                Case 4
                                    TextST = "u.net"
                                Case 5
                                    TextST = "u"
                                Case 6
                                    TextST = "q"
                                Case 7
                                    TextST = "EQ"

                            End Select
                            ' The unit label from MyInfo.UnitS is appended to every title.
                            TextST = TextST & " (" & MyInfo.UnitS & ")"
                        End If
                        ' Every selected quantity is folded into the same Ymin/Ymax pair, because
                        ' each j pass repeats the full set of tests. An axis's range therefore
                        ' covers all selected results, not only its own type.
                        With DS.Staging(w).Wres
                            For i = 0 To .SpLI.GetUpperBound(0)
                                ' Values from the L-suffixed arrays are negated into Ymin and
                                ' those from the R-suffixed arrays feed Ymax, which sets one
                                ' side's diagram to the negative part of the axis.
                                If (MyDrawMyResults(0) = True) Then
                                    y = .SpLI(i).R(MyN)
                                    Ymin = Min(-y, Ymin)
                                    y = .SpLJ(i).R(MyN)
                                    Ymin = Min(-y, Ymin)
                                    y = .SpRI(i).R(MyN)
                                    Ymax = Max(y, Ymax)
                                    y = .SpRJ(i).R(MyN)
                                    Ymax = Max(y, Ymax)
                                End If
                                If (MyDrawMyResults(1) = True) Then
                                    y = .SvTL(i, MyN)
                                    Ymin = Min(-y, Ymin)
                                    y = .SvTR(i, MyN)
                                    Ymax = Max(y, Ymax)
                                End If
                                If (MyDrawMyResults(2) = True) Then
                                    y = .SvL(i, MyN)
                                    Ymin = Min(-y, Ymin)
                                    y = .SvR(i, MyN)
                                    Ymax = Max(y, Ymax)
                                End If
                                ' Both bounds come from the same negated WIL and WJL values, so
                                ' this signed quantity can spread either way.
                                If (MyDrawMyResults(3) = True) Then
                                    y = -.WIL(i, MyN)
                                    Ymin = Min(y, Ymin)
                                    y = -.WJL(i, MyN)
                                    Ymin = Min(y, Ymin)
                                    y = -.WIL(i, MyN)
                                    Ymax = Max(y, Ymax)
                                    y = -.WJL(i, MyN)
                                    Ymax = Max(y, Ymax)
                                End If
                                If (MyDrawMyResults(4) = True) Then
                                    y = .Wnet(i, MyN)
                                    Ymin = Min(y, Ymin)
                                    y = .Wnet(i, MyN)
                                    Ymax = Max(y, Ymax)
                                End If
                                If (MyDrawMyResults(6) = True) Then
                                    y = .WpresL(i, MyN)
                                    Ymin = Min(-y, Ymin)
                                    y = .WpresR(i, MyN)
                                    Ymax = Max(y, Ymax)
                                End If
                                ' QpresI enters both bounds unchanged and QpresJ enters both
                                ' negated.
                                If (MyDrawMyResults(7) = True) Then
                                    y = .QpresI(i, MyN)
                                    Dim yj As Double = .QpresJ(i, MyN)
                                    Ymin = Min(y, Ymin)
                                    Ymin = Min(-yj, Ymin)
                                    Ymax = Max(y, Ymax)
                                    Ymax = Max(yj, Ymax)
                                End If
                                ' Both EQ values are negated before they extend either bound.
                                If (MyDrawMyResults(23) = True) Then
                                    y = .EQI(i, MyN)
                                    Dim yj As Double = .EQJ(i, MyN)
                                    Ymin = Min(-y, Ymin)
                                    Ymin = Min(-yj, Ymin)
                                    Ymax = Max(-y, Ymax)
                                    Ymax = Max(-yj, Ymax)


                                End If
                            Next i
                        End With
                        ' Forces a non-positive lower bound; a seed left at 1 or 10 becomes -1 or
                        ' -10.
                        If Ymin > 0 Then Ymin = -Ymin
                        ' Rounds Ymin outward to a whole major step. Example with step 50: -120
                        ' gives Int(2.4)=2, so -100 ≠ -120 and the result becomes -150.
                        If -Int(Abs(Ymin / MyG(j).MajorGridX)) * MyG(j).MajorGridX <> Ymin Then
                            Ymin = -Int(Abs(Ymin / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                        Else
                            Ymin = -Int(Abs(Ymin / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                        End If

                        ' Rounds Ymax up the same way. Example with step 50: 480 gives Int(9.6)=9,
                        ' so 450 ≠ 480 and the result becomes 500.
                        If Int(Ymax / MyG(j).MajorGridX) * MyG(j).MajorGridX <> Ymax Then
                            Ymax = Int(Ymax / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                        Else
                            Ymax = Int(Ymax / MyG(j).MajorGridX) * MyG(j).MajorGridX

                        End If
                        ' Keeps the axis to at most 10 major steps by doubling both grid steps and
                        ' re-rounding. Example: -150..500 spans 13 steps of 50. At step 100 it
                        ' becomes -200..500, which is 7 steps, and the loop stops.
                        If (Ymax - Ymin) / MyG(j).MajorGridX > 10 Then
                            Do While (Ymax - Ymin) / MyG(j).MajorGridX > 10

                                MyG(j).MajorGridX *= 2
                                MyG(j).MinorGridX *= 2

                                If -Int(Abs(Ymin / MyG(j).MajorGridX)) * MyG(j).MajorGridX <> Ymin Then
                                    Ymin = -Int(Abs(Ymin / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                                Else
                                    Ymin = -Int(Abs(Ymin / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                                End If

                                If Int(Ymax / MyG(j).MajorGridX) * MyG(j).MajorGridX <> Ymax Then
                                    Ymax = Int(Ymax / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                                Else
                                    Ymax = Int(Ymax / MyG(j).MajorGridX) * MyG(j).MajorGridX

                                End If


                            Loop
                        End If
                        ' On these graphs X carries the result value and Y the elevation. The
                        ' elevation limits and ScaleY come from MyGS, so the diagrams line up with
                        ' the section drawing.
                        MyG(j).Xmax = Ymax
                        MyG(j).Xmin = Ymin
                        Select Case MyInfo.UnitSystem
                            Case 1
                                MyG(j).MajorGridY = 10
                                MyG(j).MinorGridY = 2
                                MyG(j).Ytitle = "Z(ft)"
                            Case Is >= 2
                                MyG(j).MajorGridY = 2
                                MyG(j).MinorGridY = 0.5
                                MyG(j).Ytitle = "Z (" & MyInfo.UnitL & ")"
                        End Select
                        MyG(j).XaxisPen = New System.Drawing.Pen(System.Drawing.Color.Black)
                        MyG(j).XaxisPen.Width = 1
                        MyG(j).UseAutoScale = False
                        MyG(j).MajorGridPenX = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
                        MyG(j).MajorGridPenX.Width = 1
                        MyG(j).MajorGridPenY = New System.Drawing.Pen(System.Drawing.Color.LightGray)
                        MyG(j).MajorGridPenY.Width = 1

                        MyG(j).MinorGridPenX = New System.Drawing.Pen(System.Drawing.Color.LightGray)
                        MyG(j).MinorGridPenX.Width = 1
                        MyG(j).MinorGridPenY = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
                        MyG(j).MinorGridPenY.Width = 1
                        MyG(j).LegendLocate = 3
                        MyG(j).ShowLegend = True
                        MyG(j).TickSizeX = 8
                        MyG(j).TickSizeY = 10
                        MyG(j).UseMajorGridX = True
                        MyG(j).UseMajorGridY = True
                        MyG(j).UseMajorTickX = True
                        MyG(j).UseMajorTickY = True
                        MyG(j).UseMinorGridX = False
                        MyG(j).UseMinorGridY = False
                        MyG(j).UseMinorTickX = True
                        MyG(j).UseMinorTickY = False
                        MyG(j).Xtitle = TextST
                        MyG(j).ScaleY = MyScaleY
                        MyG(j).UseAutoScale = False
                        MyG(j).ReverseX = False
                        MyG(j).Ymax = MyGS.Ymax
                        MyG(j).Ymin = MyGS.Ymin


                        ' In the overlay layout the scale is the smaller of the pixels per unit
                        ' that fit the negative range left of Wallx0 - WallXLeft and the positive
                        ' range up to Wallx1, reduced to 75%. If that calculation throws, both
                        ' fall back to 10.
                        If StackType = 0 Then
                            Try
                                xR = (Wallx0 - WallXLeft) / Abs(Ymin)
                                xL = (Wallx1 - (Wallx0 - WallXLeft)) / Abs(Ymax)
                            Catch ex As Exception
                                xR = 10
                                xL = 10
                            End Try
                            MyG(j).ScaleX = Min(xR, xL) * 0.75
                        Else
                            ' In stacked layouts the full span is fitted into stepn pixels.
                            ' Example: stepn=87 and a span of 700 give about 0.124 px per unit;
                            ' the floor of 1 keeps the divisor from reaching zero.
                            xR = Max(Abs(Ymin) + Abs(Ymax), 1)
                            MyG(j).ScaleX = stepn / xR
                        End If
                        ' When a custom result scale is set, w.net axes ignore the fit and use
                        ' DpiX/2.54/CustomResultUserScale. For unit systems above 1 that value is
                        ' further multiplied by the UnitConvert Dx factor divided by 2.54.
                        If AxType(j) = 3 Then
                            If OptionSetCustomResultScale Then
                                MyG(j).ScaleX = g.DpiX / 2.54 / CustomResultUserScale
                                If DS.ProjectInfo.UnitSystem > 1 Then MyG(j).ScaleX *= UnitConvert(DS.ProjectInfo.UnitSystem - 1).Dx / 2.54
                            End If

                        End If
                        mySetup(j) = True
                    Next w
                    ' The next axis reseeds Ymin/Ymax on its first wall pass, because its setup
                    ' flag is still False.
                    Ymin = 0
                    Ymax = 0
                Next j
            End If
            ' Axes are drawn starting 30 pixels above the wall top.
            Wally1 -= 30


            ' Overlay: each axis starts |Xmin|*ScaleX left of the wall pixel, so its zero lands on
            ' the wall, and each following axis is drawn 50 pixels higher.
            If StackType = 0 Then
                For j = 0 To Ax
                    MyG(j).CustomLocateZeroX = False
                    YY = CInt(Xo + (DS.Staging(Windex).MyWall.X - MyGS.Xmin) * MyScaleX - Abs(MyG(j).Xmin) * MyG(j).ScaleX)
                    Call MODgraphs.DrawXAxis(g, YY, Wally1, MyG(j), MyFontTitle, MyFont)
                    Wally1 -= 50
                Next j
            Else
                If OptionUseCustomResultPositions = False Then
                    Select Case StackType
                        Case -1
                            ' Recomputed from MyGS.Xmin so it is in the same pixel basis as the
                            ' drawing.
                            Wallx0 = CInt(Xo + (DS.Staging(Windex).MyWall.X - MyGS.Xmin) * MyScaleX)
                            For j = 0 To Ax


                                ' Axis j starts stepn*(j+1) plus 50*(j+1) left of the wall.
                                ' Example: Wallx0=600 and stepn=87 give 463 for j=0 and 326 for
                                ' j=1. CustomLocation.X then records the pixel of the zero value.
                                YY = CInt((Wallx0 - stepn * (j + 1)) - xrightEnd - xrightEnd * j)
                                MyG(j).CustomLocateZeroX = True
                                MyG(j).CustomLocation.X = CInt(YY + Abs(MyG(j).Xmin) * MyG(j).ScaleX)
                                Call MODgraphs.DrawXAxis(g, YY, Wally1, MyG(j), MyFontTitle, MyFont)
                            Next j
                        Case 1
                            For j = 0 To Ax
                                ' Wallx0 - Xo + XallTopLeft equals Xo + (wall X - MyGS.Xmin) *
                                ' ScaleX, the wall pixel in graph coordinates. Axes then step
                                ' right by stepn + 50 each.
                                YY = CInt((Wallx0 - Xo) + XallTopLeft + stepn * j + xrightEnd + xrightEnd * j)
                                MyG(j).CustomLocateZeroX = True
                                MyG(j).CustomLocation.X = CInt(YY + Abs(MyG(j).Xmin) * MyG(j).ScaleX)
                                Call MODgraphs.DrawXAxis(g, YY, Wally1, MyG(j), MyFontTitle, MyFont)
                            Next j
                    End Select
                Else
                    ' With custom result positions, the stored left or right result X (the right
                    ' one for the second wall) replaces the wall position as the stacking origin.
                    Select Case StackType
                        Case -1


                            Wallx0 = CInt(Xo + (PositionLeftWallResultsX - MyGS.Xmin) * MyScaleX + xrightEnd)
                            If Windex = 1 Then

                                Wallx0 = CInt(Xo + (PositionRightWallResultsX - MyGS.Xmin) * MyScaleX)
                            End If
                            For j = 0 To Ax
                                YY = CInt((Wallx0 - stepn * (j + 1)) - xrightEnd - xrightEnd * j)
                                MyG(j).CustomLocateZeroX = True
                                MyG(j).CustomLocation.X = CInt(YY + Abs(MyG(j).Xmin) * MyG(j).ScaleX)
                                Call MODgraphs.DrawXAxis(g, YY, Wally1, MyG(j), MyFontTitle, MyFont)
                            Next j
                        Case 1

                            ' Here Xo is left out and XallTopLeft is added in the loop. The -50
                            ' offset cancels the +50 margin for the first axis.
                            Wallx0 = CInt((PositionLeftWallResultsX - MyGS.Xmin) * MyScaleX - xrightEnd)
                            If Windex = 1 Then

                                Wallx0 = CInt((PositionRightWallResultsX - MyGS.Xmin) * MyScaleX - xrightEnd)
                            End If
                            For j = 0 To Ax
                                YY = CInt((Wallx0) + XallTopLeft + stepn * j + xrightEnd + xrightEnd * j)
                                MyG(j).CustomLocateZeroX = True
                                MyG(j).CustomLocation.X = CInt(YY + Abs(MyG(j).Xmin) * MyG(j).ScaleX)
                                Call MODgraphs.DrawXAxis(g, YY, Wally1, MyG(j), MyFontTitle, MyFont)
                            Next j
                    End Select
                End If
            End If

            MyPen.Dispose()
        End Sub

    End Class
End Module
End Namespace
