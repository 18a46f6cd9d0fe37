' Draws a filled soil cross-section for one surface index MyN and builds the ground-surface
' polylines that bound it. DrawRegionsFromLayers gets the ground profile from
' SetGroundSurfaceArray and collects wall and surface x positions into XListValues. It then builds
' one polygon per band between consecutive layer lines, colours each band with the soil that
' ReturnMyIndex picks, and paints it through FillRegion, which maps section coordinates to pixels.
' SetGroundSurfaceArrayBottomWallPoints builds the same kind of profile but inserts wall-bottom
' points where the other inserts wall-top points. The Xg/Zg outputs are reallocated ByRef on every
' call, so callers receive fresh arrays.
Option Strict Off
Imports System.IO.File
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014

    Partial Module ModBorings

        Partial Public Class SurfaceLine


            ''' <summary>
            ''' Paints every soil band of the section for surface index MyN onto g. The ground
            ''' profile comes first, then one polygon per band is filled in order from the ground
            ''' downward. XP and YP are refilled by each polygon generator before the matching
            ''' FillRegion call, so the order of each generate/fill pair must be kept.
            ''' </summary>
            Public Sub DrawRegionsFromLayers(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DS As DesignSection, ByRef MySoils As List(Of MODsoils.Soil), ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer)

                'Draws an simple vertical section for a give cross section, with combined line surface
                'This sub is used for the report, and for the plaxis sections
                'note here the soil colors are used for shading instead of the default EdgecColor that may exists for each layer


                Dim Q As Integer, QL As Integer, QL2 As Integer, QR As Integer, QR2 As Integer
                Dim QC As Integer
                Dim kkb As Integer, kkf As Integer, KKbf As Integer
                Dim kk As Integer
                Dim Kstage As Integer
                Dim k As Integer, Kelement As Integer
                Dim Xi As Double, Zi As Double
                Dim XP() As Double, YP() As Double
                Dim XPs() As Double, YPs() As Double
                Dim Xm As Double
                Dim XiL As Double, ZiL As Double, QLstep As Double
                Dim XiR As Double, ZiR As Double, QRstep As Double
                Dim BrushNew As New System.Drawing.SolidBrush(System.Drawing.Color.Orange)
                Dim XiL2 As Double, ZiL2 As Double, QLstep2 As Double
                Dim XiR2 As Double, ZiR2 As Double, QRstep2 As Double
                Dim XbottomELList() As Double
                Dim YbottomELList() As Double
                Dim BottomEL As Double
                Dim UseBoringIndex As Integer

                Dim S As SurfaceLine

                ' Used as the floor of the lowest polygon, both in the single-line case and for
                ' the last band under the deepest layer line.
                BottomEL = DS.ProjectInfo.Bottom 'this is needed to cover all regions

                'draw one section
                'Make lists of ground surface elevations
                Call SetGroundSurfaceArray(MyN, DS, XbottomELList, YbottomELList, False)  'do not include beyond limits point

                ' Exactly one layer line: the whole section is a single region from the ground
                ' profile down to BottomEL, filled in the soil colour of that line.
                If DS.LayerLines.Count - 1 = 0 Then
                    Call GeneratePolygonAndBottomEL(XbottomELList, YbottomELList, XP, YP, BottomEL)
                    ' ReturnMyIndex reads only its SL argument, never the instance it is called
                    ' on, so calling it through LayerLines(0) has no effect on the result. An
                    ' index outside MySoils makes the List indexer throw
                    ' ArgumentOutOfRangeException.
                    UseBoringIndex = DS.LayerLines(0).ReturnMyIndex(DS.LayerLines(0), MyN)
                    kkb = UseBoringIndex
                    BrushNew.Color = MySoils(kkb).Color
                    ' TranLevel becomes the alpha channel while the soil RGB is kept. For example,
                    ' 128 gives a roughly half-opaque fill. Color.FromArgb throws if TranLevel is
                    ' outside 0 to 255.
                    If ShowTransparentB Then BrushNew.Color = Color.FromArgb(TranLevel, BrushNew.Color.R, BrushNew.Color.G, BrushNew.Color.B)

                    Call FillRegion(g, BrushNew, XP, YP, MyG, Xo, Zo)

                Else 'at least one surface line exists

                    'Need to convert the array of stages information into a list of x values
                    Dim XListValues() As Double
                    ' XListValues holds x positions of walls and of the first right-surface point,
                    ' passed to every polygon generator below. Without a right wall it starts as
                    ' {wall X, first right-surface X}.
                    If Not DS.UseRightWall Then

                        ReDim XListValues(0 To 1)
                        XListValues(0) = DS.Staging(0).MyWall.X
                        XListValues(1) = DS.Staging(0).S(MyN).SurfaceR(0).X

                        If DS.Staging(0).MyWall.UseRT_Wall Then
                            Dim ZImax As Double
                            Dim XX() As Double

                            ' The probe elevation is 0.00001 above the first right-surface point
                            ' of Staging(0). When the call reports success, XX(1) is used as an
                            ' extra x, giving three entries {wall X, XX(1), right-surface X}.
                            ZImax = DS.Staging(0).S(MyN).SurfaceR(0).Y + 0.00001
                            If Inter_ClosedPath_MultiYatX(DS.Staging(0).RT_Wal.y, DS.Staging(0).RT_Wal.x, XX, ZImax, False) Then
                                ReDim Preserve XListValues(0 To 2)
                                XListValues(1) = XX(1)
                                XListValues(2) = DS.Staging(0).S(MyN).SurfaceR(0).X
                            End If

                        End If

                    Else
                        ' Four slots are reserved for the wall and first right-surface x of
                        ' Staging(0) and Staging(1).
                        ReDim XListValues(0 To 3)
                        XListValues(0) = DS.Staging(0).MyWall.X
                        XListValues(1) = DS.Staging(0).S(MyN).SurfaceR(0).X

                        If DS.Staging(0).MyWall.UseRT_Wall Then
                            Dim ZImax As Double
                            Dim YY() As Double, ups As Integer
                            ' In the RT-wall case the list is cut back to two entries before it is
                            ' extended. The result is four entries when the probe fails and five
                            ' when it succeeds, after the two Staging(1) values are appended.
                            ReDim Preserve XListValues(0 To 1)


                            ZImax = DS.Staging(0).S(MyN).SurfaceR(0).Y + 0.00001
                            If Inter_ClosedPath_MultiYatX(DS.Staging(0).RT_Wal.y, DS.Staging(0).RT_Wal.x, YY, ZImax, False) Then
                                ReDim Preserve XListValues(0 To 2)
                                XListValues(1) = YY(1)
                                XListValues(2) = DS.Staging(0).S(MyN).SurfaceR(0).X
                            End If

                            ups = XListValues.GetUpperBound(0)
                            ReDim Preserve XListValues(0 To ups + 2)
                            XListValues(ups + 1) = DS.Staging(1).MyWall.X
                            XListValues(ups + 2) = DS.Staging(1).S(MyN).SurfaceR(0).X

                        Else
                            ' Standard wall: slots 1 to 3 receive the Staging(0) right-surface x,
                            ' then the Staging(1) wall x and right-surface x.
                            XListValues(1) = DS.Staging(0).S(MyN).SurfaceR(0).X
                            XListValues(2) = DS.Staging(1).MyWall.X
                            XListValues(3) = DS.Staging(1).S(MyN).SurfaceR(0).X
                        End If

                        ' Each further Staging entry from 2 up to GetNumberOfWalls() appends its
                        ' wall x and first right-surface x. For GetNumberOfWalls() = 3 the loop
                        ' runs for i = 2 and 3, turning four entries into eight.
                        If DS.GetNumberOfWalls() > 1 Then 'add all vertical walls if exists
                            Dim i As Integer
                            Dim ups As Integer
                            For i = 2 To DS.GetNumberOfWalls()
                                ups = XListValues.GetUpperBound(0)
                                ReDim Preserve XListValues(0 To ups + 2)
                                XListValues(ups + 1) = DS.Staging(i).MyWall.X
                                XListValues(ups + 2) = DS.Staging(i).S(MyN).SurfaceR(0).X

                            Next
                        End If

                    End If

                    'Tune Ground Surface IF top of wall exists
                    Dim n As Integer
                    ' Loops over Staging entries 0 through GetNumberOfWalls() inclusive, so
                    ' Staging must hold that many plus one. For an RT wall whose top rises above
                    ' either adjoining surface, ground points strictly between the last
                    ' left-surface x and the first right-surface x are lowered to the lower of the
                    ' two surface elevations. For example, with left 10 and right 8, points inside
                    ' that span become 8.
                    For n = 0 To DS.GetNumberOfWalls()
                        If DS.Staging(n).MyWall.UseRT_Wall Then
                            Dim YELS As Double, YELE As Double, ii As Integer
                            Dim XX0 As Double, XX1 As Double

                            YELS = DS.Staging(n).S(MyN).GetSurfaceELleft()
                            YELE = DS.Staging(n).S(MyN).GetSurfaceELright()

                            If YELS < DS.Staging(n).MyWall.Top Or YELE < DS.Staging(n).MyWall.Top Then 'revis surface
                                XX0 = DS.Staging(n).S(MyN).SurfaceL(DS.Staging(n).S(MyN).SurfaceL.GetUpperBound(0)).X
                                XX1 = DS.Staging(n).S(MyN).SurfaceR(0).X
                                For ii = 0 To XbottomELList.GetUpperBound(0)
                                    If XbottomELList(ii) > XX0 And XbottomELList(ii) < XX1 Then YbottomELList(ii) = Math.Min(YELS, YELE)
                                Next
                            End If

                        End If
                    Next

                    'Define the Top Soil to LayerLines description 
                    Call GeneratePolygonSurfaceAndBotSurfaceLine(XbottomELList, YbottomELList, DS.LayerLines(1), XP, YP, XListValues)

                    'KKbf() is a temporary returned index from LayerLine(0), beause this is the only index truly needed
                    UseBoringIndex = DS.LayerLines(0).ReturnMyIndex(DS.LayerLines(0), MyN)

                    ' The top band is bounded by the ground profile and LayerLines(1), but it
                    ' takes its soil from LayerLines(0). In this branch only the soil index of
                    ' LayerLines(0) is used, not its geometry.
                    kkb = UseBoringIndex
                    BrushNew.Color = MySoils(kkb).Color
                    If ShowTransparentB Then BrushNew.Color = Color.FromArgb(TranLevel, BrushNew.Color.R, BrushNew.Color.G, BrushNew.Color.B)
                    Call FillRegion(g, BrushNew, XP, YP, MyG, Xo, Zo)

                    'second to the end soil region "Sk" and LayerLine() info "kk"
                    If DS.LayerLines.Count - 1 > 1 Then
                        ' Middle bands run from LayerLines(Sk) down to LayerLines(Sk + 1),
                        ' coloured by LayerLines(Sk). With four layer lines, Sk takes the values 1
                        ' and 2, covering bands 1–2 and 2–3, and the last line is handled after
                        ' the loop.
                        Dim Sk As Integer
                        For Sk = 1 To DS.LayerLines.Count - 2
                            Call GenerateRegionPolygon(DS.LayerLines(Sk), DS.LayerLines(Sk + 1), XbottomELList, YbottomELList, XP, YP, XListValues)
                            kkb = DS.LayerLines(0).ReturnMyIndex(DS.LayerLines(Sk), MyN)
                            BrushNew.Color = MySoils(kkb).Color
                            If ShowTransparentB Then BrushNew.Color = Color.FromArgb(TranLevel, BrushNew.Color.R, BrushNew.Color.G, BrushNew.Color.B)
                            Call FillRegion(g, BrushNew, XP, YP, MyG, Xo, Zo)
                        Next
                    End If

                    'Last region down to final bottom el

                    Call GenerateRegionPolygonOneLineWithEL(DS.LayerLines(DS.LayerLines.Count - 1), BottomEL, XbottomELList, YbottomELList, XP, YP, XListValues)
                    ' The deepest band runs from the last layer line down to BottomEL and takes
                    ' that line's soil.
                    kkb = DS.LayerLines(0).ReturnMyIndex(DS.LayerLines(DS.LayerLines.Count - 1), MyN)
                    BrushNew.Color = MySoils(kkb).Color
                    If ShowTransparentB Then BrushNew.Color = Color.FromArgb(TranLevel, BrushNew.Color.R, BrushNew.Color.G, BrushNew.Color.B)
                    Call FillRegion(g, BrushNew, XP, YP, MyG, Xo, Zo)

                End If

                ' A single brush is recoloured for every band, so it is disposed once, after the
                ' last fill.
                BrushNew.Dispose()

            End Sub

            ''' <summary>
            ''' Traces the polygon XP/YP in screen space and fills it with MyBrush. Each point maps
            ''' to pixel X = Xo + (x - Xmin) * ScaleX and Y = Yo + (Ymax - y) * ScaleY, so larger
            ''' elevations appear higher on screen. For example, with Xmin 0, ScaleX 10 and Xo 50, x
            ''' = 3 maps to 80; with Ymax 20, ScaleY 10 and Yo 40, y = 15 maps to 90.
            ''' </summary>
            Public Sub FillRegion(ByRef g As System.Drawing.Graphics, ByRef MyBrush As System.Drawing.Brush, ByRef XP() As Double, ByRef YP() As Double, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double)


                Dim Np As Integer, k As Integer
                Dim Xpp As Integer, Ypp As Integer
                ' Pixel values land in Integer variables, so with Option Strict Off each
                ' coordinate is rounded to the nearest whole pixel, with ties going to even.
                Dim Xpt As Integer, Ypt As Integer

                Dim mypath As New System.Drawing.Drawing2D.GraphicsPath

                ' XP and YP must have equal bounds. A one-point array adds no line, so nothing
                ' visible is filled.
                Np = XP.GetUpperBound(0)

                Xpt = Xo + ((XP(0) - MyG.Xmin) * MyG.ScaleX)
                Ypt = Yo + ((MyG.Ymax - YP(0)) * MyG.ScaleY)
                ' Each step joins the previous pixel to the next, so the path follows the points
                ' in array order.
                For k = 1 To Np
                    Xpp = Xo + ((XP(k) - MyG.Xmin) * MyG.ScaleX)
                    Ypp = Yo + ((MyG.Ymax - YP(k)) * MyG.ScaleY)
                    mypath.AddLine(Xpt, Ypt, Xpp, Ypp)
                    Xpt = Xpp
                    Ypt = Ypp
                Next k
                ' Closing the figure joins the last point back to the first, so the polygon arrays
                ' need not repeat their start point.
                mypath.CloseFigure()

                ' FillPath uses the path's default alternate fill mode, so areas where a polygon
                ' overlaps itself are left unfilled.
                g.FillPath(MyBrush, mypath)
                mypath.Dispose()


            End Sub

            ''' <summary>
            ''' Builds the ground profile as parallel arrays Xg/Zg in left-to-right order. The order
            ''' is: an optional far-left point, every left-surface point of Staging(0), wall-top or
            ''' RT-wall outline points, every right-surface point of Staging(0), then, with a right
            ''' wall, each further wall's top points and right surface, and finally an optional
            ''' far-right point.
            ''' </summary>
            Public Function SetGroundSurfaceArray(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Xg() As Double, ByRef Zg() As Double, ByRef OptionIncludeBeyondLimits As Boolean)

                'This makes an arrays of ground surface elevations
                'If option is true then it also extends to beyond limits very far away


                Dim nKSL0 As Integer, kk As Integer, nKSR As Integer, i As Integer
                Dim Stage As Integer, nKSRi As Integer
                Dim y As Integer
                Dim W As Integer

                nKSL0 = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                nKSR = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)

                Dim OptionIncludeBeyondLimitsInt As Integer
                ' The flag becomes a 0 or 1 offset, so the left-surface points shift up one slot
                ' when a far-left point is placed at index 0.
                If OptionIncludeBeyondLimits = True Then OptionIncludeBeyondLimitsInt = 1

                ReDim Xg(0 To nKSL0 + OptionIncludeBeyondLimitsInt)
                ReDim Zg(0 To nKSL0 + OptionIncludeBeyondLimitsInt)

                If OptionIncludeBeyondLimits = True Then
                    'far left point
                    Xg(0) = DS.ProjectInfo.Left - 50 * (DS.ProjectInfo.Right - DS.ProjectInfo.Left)
                    ' The far-left point sits 50 section widths left of ProjectInfo.Left, so Left
                    ' 0 and Right 100 give x = -5000. It copies the first left-surface elevation,
                    ' so the ground runs flat out to it.
                    Zg(0) = DS.Staging(0).S(MyN).SurfaceL(0).Y
                End If

                'Collect far left point and all left stage points


                For kk = OptionIncludeBeyondLimitsInt To nKSL0 + OptionIncludeBeyondLimitsInt
                    Xg(kk) = DS.Staging(0).S(MyN).SurfaceL(kk - OptionIncludeBeyondLimitsInt).X
                    Zg(kk) = DS.Staging(0).S(MyN).SurfaceL(kk - OptionIncludeBeyondLimitsInt).Y
                Next

                ' nKSRi always indexes the last filled slot. Every append increments it and grows
                ' Xg and Zg together, keeping both arrays the same length.
                nKSRi = nKSL0 + OptionIncludeBeyondLimitsInt
                'right wall check if it has a tops
                'If appliable add top of wall, or surface intercept


                If DS.Staging(0).S(MyN).BaseWallIsActive Then
                    ' A wall top above the last left-surface point adds a vertical rise at the
                    ' wall x up to the wall top.
                    If DS.Staging(0).MyWall.Top > Zg(nKSRi) Then
                        nKSRi = nKSRi + 1
                        ReDim Preserve Xg(0 To nKSRi)
                        ReDim Preserve Zg(0 To nKSRi)
                        Xg(nKSRi) = DS.Staging(0).MyWall.X
                        Zg(nKSRi) = DS.Staging(0).MyWall.Top
                    End If

                    ' A standard wall then adds the wall top at the first right-surface x, forming
                    ' a flat top from the wall x across to that x.
                    If DS.Staging(0).MyWall.UseRT_Wall = False Then
                        'Standard wall
                        If DS.Staging(0).MyWall.Top > DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                            nKSRi = nKSRi + 1
                            ReDim Preserve Xg(0 To nKSRi)
                            ReDim Preserve Zg(0 To nKSRi)
                            Xg(nKSRi) = DS.Staging(0).S(MyN).SurfaceR(0).X
                            Zg(nKSRi) = DS.Staging(0).MyWall.Top
                        End If
                    Else
                        Dim Zint As Double, XP() As Double
                        Dim UpperIndex As Integer, TopIndex As Integer
                        Dim LastIndex As Integer

                        Dim ZI As Double, i2 As Integer

                        ' The RT-wall outline is probed 0.00001 above the first right-surface
                        ' elevation, and the returned XP(1) is used as the crossing x.
                        ZI = DS.Staging(0).S(MyN).SurfaceR(0).Y + 0.00001

                        If Inter_ClosedPath_MultiYatX(DS.Staging(0).RT_Wal.y, DS.Staging(0).RT_Wal.x, XP, ZI, False) Then
                            ' When the crossing lies left of the right surface, the profile gets a
                            ' wall-top point 0.0001 left of the crossing. It then gets the outline
                            ' vertices that rise above the right surface, and ends at the crossing
                            ' x at right-surface level.
                            If XP(1) < DS.Staging(0).S(MyN).SurfaceR(0).X Then
                                nKSRi = nKSRi + 1
                                ReDim Preserve Xg(0 To nKSRi)
                                ReDim Preserve Zg(0 To nKSRi)
                                Xg(nKSRi) = XP(1) - 0.0001
                                Zg(nKSRi) = DS.Staging(0).MyWall.Top

                                'get end of ground surface
                                UpperIndex = -1
                                ' UpperIndex becomes the first outline vertex at or above the last
                                ' left-surface elevation, or stays -1 when none is.
                                For i2 = 0 To DS.Staging(0).RT_Wal.x.GetUpperBound(0)
                                    If DS.Staging(0).RT_Wal.y(i2) >= DS.Staging(0).S(MyN).SurfaceL(nKSL0).Y Then
                                        UpperIndex = i2
                                        Exit For
                                    End If
                                Next i2

                                If Not (UpperIndex < 0) Then
                                    LastIndex = nKSRi
                                    For i2 = UpperIndex To DS.Staging(0).RT_Wal.x.GetUpperBound(0)
                                        ' LastIndex is fixed before the loop, so every vertex is
                                        ' compared with the x of the wall-top point just added,
                                        ' not with the previously kept vertex. Only vertices up to
                                        ' the first right-surface x are kept.
                                        If DS.Staging(0).RT_Wal.x(i2) > Xg(LastIndex) And DS.Staging(0).RT_Wal.x(i2) <= DS.Staging(0).S(MyN).SurfaceR(0).X Then
                                            If DS.Staging(0).RT_Wal.y(i2) > DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                                                nKSRi = nKSRi + 1
                                                ReDim Preserve Xg(0 To nKSRi)
                                                ReDim Preserve Zg(0 To nKSRi)
                                                Xg(nKSRi) = DS.Staging(0).RT_Wal.x(i2)
                                                Zg(nKSRi) = DS.Staging(0).RT_Wal.y(i2)
                                            End If
                                        End If
                                    Next i2
                                Else
                                    'GroundSurfaceAbove is completely below 
                                    'no intermediate points add
                                End If

                                nKSRi = nKSRi + 1
                                ReDim Preserve Xg(0 To nKSRi)
                                ReDim Preserve Zg(0 To nKSRi)
                                Xg(nKSRi) = XP(1)
                                Zg(nKSRi) = DS.Staging(0).S(MyN).SurfaceR(0).Y

                            Else
                                ' When the crossing is at or right of the right surface, a second
                                ' probe just below the left-surface elevation supplies the x, and
                                ' the point is added only if that call succeeds.
                                If Inter_ClosedPath_MultiYatX(DS.Staging(0).RT_Wal.y, DS.Staging(0).RT_Wal.x, XP, DS.Staging(0).S(MyN).GetSurfaceELleft - 0.00001, False) Then
                                    nKSRi = nKSRi + 1
                                    ReDim Preserve Xg(0 To nKSRi)
                                    ReDim Preserve Zg(0 To nKSRi)
                                    Xg(nKSRi) = XP(1)
                                    Zg(nKSRi) = DS.Staging(0).S(MyN).SurfaceR(0).Y
                                End If
                            End If
                        Else
                            ' When the first probe fails, the profile falls back to the
                            ' standard-wall shape: wall top at the first right-surface x.
                            nKSRi = nKSRi + 1
                            ReDim Preserve Xg(0 To nKSRi)
                            ReDim Preserve Zg(0 To nKSRi)
                            Xg(nKSRi) = DS.Staging(0).S(MyN).SurfaceR(0).X
                            Zg(nKSRi) = DS.Staging(0).MyWall.Top
                        End If
                    End If

                End If

                '' Collect surface points for stage O 
                Stage = nKSRi + 1
                ' Stage is the first free slot, and the arrays grow by the count of right-surface
                ' points. For example, with nKSRi 5 and nKSR 3, Stage is 6 and slots 6 to 9 are
                ' filled.
                nKSRi = nKSRi + (1 + nKSR)

                ReDim Preserve Xg(0 To nKSRi)
                ReDim Preserve Zg(0 To nKSRi)

                For i = 0 To nKSR

                    y = Stage + i
                    Xg(y) = DS.Staging(0).S(MyN).SurfaceR(i).X
                    Zg(y) = DS.Staging(0).S(MyN).SurfaceR(i).Y
                Next

                ' nKSL0 is reused here to hold the upper bound of each Staging(W) right surface.
                If DS.UseRightWall = True Then

                    For W = 1 To DS.GetNumberOfWalls()

                        nKSL0 = DS.Staging(W).S(MyN).SurfaceR.GetUpperBound(0)

                        If DS.Staging(W).MyWall.UseRT_Wall = False And DS.Staging(W).S(MyN).BaseWallIsActive Then
                            nKSR = DS.Staging(W - 1).S(MyN).SurfaceR.GetUpperBound(0)

                            ' An active standard wall whose top is above the last right-surface
                            ' point of Staging(W - 1) gets a vertical rise at the same x as the
                            ' previous entry. A second point at its own first right-surface x then
                            ' forms its flat top.
                            If DS.Staging(W).MyWall.Top > DS.Staging(W - 1).S(MyN).SurfaceR(nKSR).Y Then
                                nKSRi = nKSRi + 1
                                ReDim Preserve Xg(0 To nKSRi)
                                ReDim Preserve Zg(0 To nKSRi)
                                Xg(nKSRi) = Xg(nKSRi - 1)
                                Zg(nKSRi) = DS.Staging(W).MyWall.Top
                            End If

                            If DS.Staging(W).MyWall.Top > DS.Staging(W).S(MyN).SurfaceR(0).Y Then
                                nKSRi = nKSRi + 1
                                ReDim Preserve Xg(0 To nKSRi)
                                ReDim Preserve Zg(0 To nKSRi)
                                Xg(nKSRi) = DS.Staging(W).S(MyN).SurfaceR(0).X
                                Zg(nKSRi) = DS.Staging(W).MyWall.Top
                            End If
                        End If

                        Stage = nKSRi + 1
                        nKSRi = nKSRi + (1 + nKSL0)
                        ReDim Preserve Xg(0 To nKSRi)
                        ReDim Preserve Zg(0 To nKSRi)
                        For i = 0 To nKSL0
                            y = Stage + i
                            Xg(y) = DS.Staging(W).S(MyN).SurfaceR(i).X
                            Zg(y) = DS.Staging(W).S(MyN).SurfaceR(i).Y
                        Next
                    Next

                End If

                ' The far-right point sits 50 section widths right of ProjectInfo.Right, for
                ' example 5100 for Left 0 and Right 100, and repeats the previous elevation.
                If OptionIncludeBeyondLimits = True Then
                    'add in last point
                    nKSRi = nKSRi + 1
                    ReDim Preserve Xg(0 To nKSRi)
                    ReDim Preserve Zg(0 To nKSRi)
                    i = nKSRi
                    Xg(i) = DS.ProjectInfo.Right + 50 * (DS.ProjectInfo.Right - DS.ProjectInfo.Left)
                    Zg(i) = Zg(i - 1)
                End If

            End Function

            ''' <summary>
            ''' Uses the same layout as SetGroundSurfaceArray, but inserts WallBottomActive points
            ''' only where the wall bottom lies below the adjoining surface, which makes a notch
            ''' down. It skips RT walls and looks only at Staging(0) and Staging(1).
            ''' </summary>
            Public Function SetGroundSurfaceArrayBottomWallPoints(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Xg() As Double, ByRef Zg() As Double, ByRef OptionIncludeBeyondLimits As Boolean)
                'This makes an arrays of ground surface elevations
                'If option is true then it also extends to beyond limits very far away


                Dim nKSL0 As Integer, kk As Integer, nKSR As Integer, i As Integer
                Dim nKSR1 As Integer
                Dim Stage As Integer, nKSRi As Integer
                Dim y As Integer

                nKSL0 = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                nKSR = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)

                Dim OptionIncludeBeyondLimitsInt As Integer
                If OptionIncludeBeyondLimits = True Then OptionIncludeBeyondLimitsInt = 1

                ReDim Xg(0 To nKSL0 + OptionIncludeBeyondLimitsInt)
                ReDim Zg(0 To nKSL0 + OptionIncludeBeyondLimitsInt)

                If OptionIncludeBeyondLimits = True Then
                    'far left point
                    Xg(0) = DS.ProjectInfo.Left - 50 * (DS.ProjectInfo.Right - DS.ProjectInfo.Left)
                    Zg(0) = DS.Staging(0).S(MyN).SurfaceL(0).Y
                End If

                'Collect far left point and all left stage points

                For kk = OptionIncludeBeyondLimitsInt To nKSL0 + OptionIncludeBeyondLimitsInt
                    Xg(kk) = DS.Staging(0).S(MyN).SurfaceL(kk - OptionIncludeBeyondLimitsInt).X
                    Zg(kk) = DS.Staging(0).S(MyN).SurfaceL(kk - OptionIncludeBeyondLimitsInt).Y
                Next

                nKSRi = nKSL0 + OptionIncludeBeyondLimitsInt
                'right wall check if it has a tops
                'If appliable add top of wall, or surface intercept


                'bottom of wall
                If DS.Staging(0).MyWall.UseRT_Wall = False And DS.Staging(0).S(MyN).BaseWallIsActive Then
                    ' A wall bottom below the last left-surface point adds a drop at the wall x,
                    ' and the next check adds the matching point at the first right-surface x,
                    ' closing the notch floor.
                    If DS.Staging(0).S(MyN).WallBottomActive < Zg(nKSRi) Then
                        nKSRi = nKSRi + 1
                        ReDim Preserve Xg(0 To nKSRi)
                        ReDim Preserve Zg(0 To nKSRi)
                        Xg(nKSRi) = DS.Staging(0).MyWall.X
                        Zg(nKSRi) = DS.Staging(0).S(MyN).WallBottomActive
                    End If
                    'Standard wall

                    If DS.Staging(0).S(MyN).WallBottomActive < DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                        nKSRi = nKSRi + 1
                        ReDim Preserve Xg(0 To nKSRi)
                        ReDim Preserve Zg(0 To nKSRi)
                        Xg(nKSRi) = DS.Staging(0).S(MyN).SurfaceR(0).X
                        Zg(nKSRi) = DS.Staging(0).S(MyN).WallBottomActive
                    End If

                End If


                'collect surface points for stage 0
                Stage = nKSRi + 1
                nKSRi = nKSRi + (1 + nKSR)
                ReDim Preserve Xg(0 To nKSRi)
                ReDim Preserve Zg(0 To nKSRi)

                For i = 0 To nKSR
                    y = Stage + i
                    Xg(y) = DS.Staging(0).S(MyN).SurfaceR(i).X
                    Zg(y) = DS.Staging(0).S(MyN).SurfaceR(i).Y
                Next

                If DS.UseRightWall = True Then

                    'use first stage surface line to look for additional ground surface end points to add
                    nKSR1 = DS.Staging(1).S(MyN).SurfaceR.GetUpperBound(0)
                    ' Only Staging(1) is checked, whatever GetNumberOfWalls() returns. A bottom
                    ' below the end of the Staging(0) right surface drops vertically at the
                    ' previous x, then runs across to the first Staging(1) right-surface x.
                    If DS.Staging(1).MyWall.UseRT_Wall = False And DS.Staging(1).S(MyN).BaseWallIsActive Then
                        'This is the muddy water case
                        If DS.Staging(1).S(MyN).WallBottomActive < DS.Staging(0).S(MyN).SurfaceR(nKSR).Y Then
                            nKSRi = nKSRi + 1
                            ReDim Preserve Xg(0 To nKSRi)
                            ReDim Preserve Zg(0 To nKSRi)
                            Xg(nKSRi) = Xg(nKSRi - 1)
                            Zg(nKSRi) = DS.Staging(1).S(MyN).WallBottomActive
                        End If

                        'Standard wall
                        If DS.Staging(1).S(MyN).WallBottomActive < DS.Staging(1).S(MyN).SurfaceR(0).Y Then
                            nKSRi = nKSRi + 1
                            ReDim Preserve Xg(0 To nKSRi)
                            ReDim Preserve Zg(0 To nKSRi)
                            Xg(nKSRi) = DS.Staging(1).S(MyN).SurfaceR(0).X
                            Zg(nKSRi) = DS.Staging(1).S(MyN).WallBottomActive
                        End If
                    End If


                    ' The Staging(1) right-surface points are appended after any notch points,
                    ' using the same Stage offset scheme as for Staging(0).
                    Stage = nKSRi + 1
                    nKSRi = nKSRi + (1 + nKSR1)
                    ReDim Preserve Xg(0 To nKSRi)
                    ReDim Preserve Zg(0 To nKSRi)
                    For i = 0 To nKSR1
                        y = Stage + i
                        Xg(y) = DS.Staging(1).S(MyN).SurfaceR(i).X
                        Zg(y) = DS.Staging(1).S(MyN).SurfaceR(i).Y
                    Next 'i

                End If

                ' Same far-right padding as in SetGroundSurfaceArray: 50 section widths past
                ' ProjectInfo.Right at the previous elevation.
                If OptionIncludeBeyondLimits = True Then
                    'add in last point
                    nKSRi = nKSRi + 1
                    ReDim Preserve Xg(0 To nKSRi)
                    ReDim Preserve Zg(0 To nKSRi)
                    i = nKSRi
                    Xg(i) = DS.ProjectInfo.Right + 50 * (DS.ProjectInfo.Right - DS.ProjectInfo.Left)
                    Zg(i) = Zg(i - 1)
                End If

            End Function

            ''' <summary>
            ''' Returns SL.Index unless SL.UseAllStages is set and SL.IndexST exists. In that case
            ''' it takes IndexST at MyN, clamped to the last entry. For example, with three entries
            ''' and MyN 5, entry 2 is returned. A negative MyN, or an empty IndexST, gives an index
            ''' below zero and raises IndexOutOfRangeException.
            ''' </summary>
            Public Function ReturnMyIndex(ByRef SL As SurfaceLine, ByRef MyN As Integer) As Integer
                Dim MyVal As Integer
                'This returns the index of this object value to look for 
                ' If True, then uses the list otherwise it does not.

                MyVal = SL.Index

                If SL.UseAllStages = True Then
                    If SL.IndexST IsNot Nothing Then
                        Dim MST As Integer
                        MST = Math.Min(MyN, SL.IndexST.GetUpperBound(0))
                        MyVal = SL.IndexST(MST)
                    Else
                    End If
                Else
                End If
                Return MyVal


            End Function

        End Class





    End Module

End Namespace
