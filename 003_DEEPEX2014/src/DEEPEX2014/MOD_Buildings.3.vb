' Partial Building class members that fill in default or missing geometry, rotate the stored
' footing, floor, wall, beam and column coordinates about a point, and draw the building in 2D.
' CreateDefaultBasicBuilding and ExamineMissingColDimensions set the dimensions, loads and
' sections that the other members read. Rotate_BuildingItems changes the Foot, Floors, Walls,
' Beams and Columns arrays in place, and the drawing methods later read those arrays by index.
' There are two drawing methods: one draws a section at a fixed grid row, the other a section
' along an arbitrary rotated line. Both first check the building's IsActive entry for the index
' passed in. They then draw walls, columns, floors and beams, followed by either individual
' footings or a base slab with its surcharge, and finally the name.
Option Strict Off
Option Explicit On
Imports System.Math
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_Buildings



    Partial Public Class Building

        ''' <summary>
        ''' Gives the column section a usable size when its size is non-positive. The fallback is 2
        ''' when UnitSystem is 1 or less and 0.5 when it is above 1. Only ColSec is checked; BeamSec
        ''' and GradeBeam are left as they are.
        ''' </summary>
        Public Sub ExamineMissingColDimensions()
            Dim min As Double = 2
            If Project3D.GeneralInfo.UnitSystem > 1 Then min = 0.5
            If ColSec.IsCircular Then
                ' A circular section is repaired when either the radius or the area is
                ' non-positive. A positive r is kept, and only A is recomputed from it.
                If ColSec.r <= 0 Or ColSec.A <= 0 Then
                    If ColSec.r <= 0 Then ColSec.r = min
                    ' Area is taken as PI*r^2/4; for example, the fallback r = 2 gives A = PI*4/4
                    ' ≈ 3.14.
                    ColSec.A = Math.PI * (ColSec.r) ^ 2 / 4
                End If

            Else
                ' If either side is non-positive, both sides are overwritten, so a valid bx is
                ' replaced when only by is missing.
                If ColSec.bx <= 0 Or ColSec.by <= 0 Then
                    ColSec.bx = min
                    ColSec.by = min
                    ' Area is the square of bx, which equals bx*by only because both were just set
                    ' equal; with min = 0.5 this gives A = 0.25.
                    ColSec.A = ColSec.bx ^ 2
                End If
            End If
        End Sub
        ''' <summary>
        ''' Resets the building to a default layout with its origin at (X, Y) and grade at Z; the
        ''' ByRef arguments are only read. UnitSystem 1 takes the first block and 2 or above takes
        ''' the second. Any value below 1 matches no Case, which leaves those fields unchanged while
        ''' the wall and name settings after the Select still apply.
        ''' </summary>
        Public Sub CreateDefaultBasicBuilding(ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef MyI As ProjectInformation)
            X0 = X
            Y0 = Y
            GradeEL = Z
            HasBeams = True
            Dim usf As Double
            Dim udf As Double
            Select Case MyI.UnitSystem
                Case 1
                    Xwidth = 30
                    Ywidth = 40
                    PileLength = 40
                    nFloors = 3
                    nBasement = 1
                    nXcol = 4
                    nYcol = 5
                    ' Heights follow from the counts: 3 floors give H = 30, and 1 basement gives
                    ' Hb = 10 in this branch.
                    H = nFloors * 10
                    Hb = nBasement * 10
                    FloorTBase = 2.0# 'in, column and footing depth from bottom of slab
                    FloorT = 0.5
                    FloorTB = 0.5
                    DL = 0.05
                    DLB = 0.05
                    LL = 0.05
                    LLB = 0.05
                    FootT = 1.0
                    FootBx = 5
                    FootBy = 5
                    GradeBeam.A = 1
                    GradeBeam.bx = 1
                    GradeBeam.by = 1
                    GradeBeam.r = 1
                    GradeBeam.IsCircular = False
                    ColSec.A = 1
                    ColSec.bx = 1
                    ColSec.by = 1
                    ColSec.r = 1
                    ColSec.IsCircular = False
                    ColDENS = 0.15
                    BeamSec.A = 1
                    BeamSec.bx = 1
                    BeamSec.by = 1
                    BeamSec.r = 1
                    BeamSec.IsCircular = False
                    BeamDENS = 0.15
                    BasementWall.DENS = 0.15 'concrete = 25kN/m3 ;steel = 77kN/m3; wood = 7kN/m3 
                    InteriorWall.DENS = 0.06 'concrete = 25kN/m3 ;steel = 77kN/m3; wood = 7kN/m3 
                    ExteriorWall.DENS = 0.15 'concrete = 25kN/m3 ;steel = 77kN/m3; wood = 7kN/m3 
                Case Is >= 2 'DEFAULT FOR ANY OTHER MEASUREMENT
                    ' usf and udf are ratios of the g and S entries of UnitConvert at index 1 and
                    ' at index UnitSystem-1. For UnitSystem = 2 both ratios are 1, so the values
                    ' below stay as written (25, 10, 2.5); higher unit systems scale them by the
                    ' ratio.
                    usf = MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).g
                    udf = MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
                    PileLength = 15
                    Xwidth = 10
                    Ywidth = 15
                    nFloors = 3
                    nBasement = 1
                    nXcol = 4
                    nYcol = 5
                    ' Here H = 9 and Hb = 3 for the default 3 floors and 1 basement.
                    H = nFloors * 3
                    Hb = nBasement * 3
                    FloorTBase = 0.5 'm,  column and footing depth from bottom of slab
                    FloorT = 0.1 'm, 
                    FloorTB = 0.1 'm, 
                    ' Floor and basement dead and live loads all get the same value, 2.5 times udf
                    ' rounded to three decimals.
                    DL = Math.Round(2.5 * udf, 3) 'DL = 2.5'KPa
                    DLB = Math.Round(2.5 * udf, 3)
                    LL = Math.Round(2.5 * udf, 3) 'LL = 2.5'KPa
                    LLB = Math.Round(2.5 * udf, 3)
                    FootT = 0.3
                    FootBx = 1.5
                    FootBy = 1.5
                    GradeBeam.A = 0.09
                    GradeBeam.bx = 0.3
                    GradeBeam.by = 0.3
                    GradeBeam.r = 0.3
                    GradeBeam.IsCircular = False
                    ColSec.A = 0.09
                    ColSec.bx = 0.3
                    ColSec.by = 0.3
                    ColSec.r = 0.3
                    ColSec.IsCircular = False
                    ' Column and beam densities are scaled by usf without rounding, unlike the
                    ' wall densities below.
                    ColDENS = 25.0 * usf
                    BeamSec.A = 0.09
                    BeamSec.bx = 0.3
                    BeamSec.by = 0.3
                    BeamSec.r = 0.3
                    BeamSec.IsCircular = False
                    BeamDENS = 25.0 * usf 'Kn/m3
                    BasementWall.DENS = Math.Round(25.0 * usf, 3) 'GET CONVERSION BASED ON UNITS
                    InteriorWall.DENS = Math.Round(10.0 * usf, 3) 'GET CONVERSION BASED ON UNITS
                    ExteriorWall.DENS = Math.Round(25.0 * usf, 3)
            End Select
            ' Settings from here on apply whatever the unit system, so wall thicknesses of 1 and
            ' 0.5 and the opening percentages are not converted.
            HasBasementWalls = True
            HasExteriorWalls = True
            HasInteriorWalls = True
            BasementWall.PERcentOpen = 0
            InteriorWall.PERcentOpen = 25
            ExteriorWall.PERcentOpen = 40
            BasementWall.MyColor = Color.Crimson
            InteriorWall.MyColor = Color.Orange
            ExteriorWall.MyColor = Color.SkyBlue
            BasementWall.T = 1
            InteriorWall.T = 0.5
            ExteriorWall.T = 1
            Name = "Bldg."
            ShowName = True
        End Sub

        ''' <summary>
        ''' Rotates stored coordinates by THETA degrees about (Xc, Yc), in place. Each component
        ''' group has its own Try block, so a group whose array is unallocated (GetUpperBound
        ''' throws) is skipped alone. An error part way through a group leaves that group partly
        ''' rotated.
        ''' </summary>
        Public Sub Rotate_BuildingItems(ByRef Xc As Double, ByRef Yc As Double, ByRef THETA As Double)
            ' The local nFloors shadows the class field of the same name, so the loop bounds set
            ' below never alter the building's floor count.
            Dim i, j, k, nX, nY, nFloors As Integer
            Dim thetaR As Double
            ' Degrees to radians; for example, 90 gives PI/2 ≈ 1.5708.
            thetaR = THETA * Math.PI / 180.0#

            ''''''''''''''''''''''''''''''''''
            'ROTATE BUILDING FOOTINGS
            ''''''''''''''''''''''''''''''''''
            Try
                nX = Foot.GetUpperBound(0)
                nY = Foot.GetUpperBound(1)
                For i = 0 To nX
                    For j = 0 To nY
                        ' The footing angle is copied from the building's own THETA field, not
                        ' from the THETA argument; the argument only sets the rotation amount.
                        Foot(i, j).THETA = Me.THETA
                        Rotate_Coordinates(Foot(i, j).x, Foot(i, j).y, Xc, Yc, thetaR)
                    Next
                Next
            Catch ex As Exception

            End Try

            ''''''''''''''''''''''''''''''''''
            'ROTATE BUILDING FLOORS
            ''''''''''''''''''''''''''''''''''
            Try
                nX = Floors.GetUpperBound(0)
                nY = Floors.GetUpperBound(1)
                nFloors = Floors.GetUpperBound(2)
                For k = 0 To nFloors
                    For i = 0 To nX
                        For j = 0 To nY
                            ' Floors go through Rotate_CoordinatesMult rather than
                            ' Rotate_Coordinates, passing their X and Y members.
                            Rotate_CoordinatesMult(Floors(i, j, k).X, Floors(i, j, k).Y, Xc, Yc, thetaR)
                        Next
                    Next
                Next
            Catch ex As Exception

            End Try

            Try
                nX = Walls.GetUpperBound(0)
                For i = 0 To nX
                    ' Both end points of each wall are rotated by the same angle about the same
                    ' centre, so the wall keeps its length.
                    Rotate_Coordinates(Walls(i).xb1, Walls(i).yb1, Xc, Yc, thetaR)
                    Rotate_Coordinates(Walls(i).xb2, Walls(i).yb2, Xc, Yc, thetaR)
                Next
            Catch ex As Exception

            End Try

            Try
                nX = Beams.GetUpperBound(0)
                For i = 0 To nX
                    Rotate_Coordinates(Beams(i).X1, Beams(i).Y1, Xc, Yc, thetaR)
                    Rotate_Coordinates(Beams(i).X2, Beams(i).Y2, Xc, Yc, thetaR)
                Next
            Catch ex As Exception

            End Try

            ''''''''''''''''''''''''''''''''''
            'ROTATE BUILDING COLUMN
            ''''''''''''''''''''''''''''''''''
            Try
                nX = Columns.GetUpperBound(0)
                nY = Columns.GetUpperBound(1)
                nFloors = Columns.GetUpperBound(2)
                For k = 0 To nFloors
                    For i = 0 To nX
                        For j = 0 To nY
                            ' Base and top are rotated separately; if they share a plan position
                            ' before rotation, they still share it afterwards.
                            Rotate_Coordinates(Columns(i, j, k).Xb, Columns(i, j, k).Yb, Xc, Yc, thetaR)
                            Rotate_Coordinates(Columns(i, j, k).Xt, Columns(i, j, k).Yt, Xc, Yc, thetaR)
                        Next
                    Next
                Next
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Draws the building on the section at grid row nY when IsActive(MyN) is set, and
        ''' otherwise its deactivated outline. When ShowName is on, the name is drawn once in either
        ''' case.
        ''' </summary>
        Public Sub Draw2D(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef Yo As Integer, ByRef nY As Integer, ByRef MyI As ProjectInformation, ByRef THETArad As Double)
            Dim i, j, NY1, mX, mZ As Integer
            If IsActive(MyN) Then
                mX = Columns.GetUpperBound(0)
                ' Floors, walls and beams come from row nY - 1 clamped at 0, since Math.Min(nY, nY
                ' - 1) is always nY - 1. For example, nY = 3 gives NY1 = 2, and nY = 0 gives -1,
                ' which becomes 0.
                NY1 = Math.Min(nY, nY - 1)
                NY1 = Math.Max(NY1, 0)
                mZ = Floors.GetUpperBound(2)
                ' i stops at mX - 1, one less than the column upper bound, so one fewer floor bay
                ' than column lines is visited along X. Each bay's wall is found through
                ' WallIndex(0).
                For i = 0 To mX - 1
                    For j = 0 To mZ
                        If Floors(i, NY1, j).HasWall(0, MyN) Then
                            Try
                                Walls(Floors(i, NY1, j).WallIndex(0)).Draw(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True)
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                Next
                '''''''''''''''''''''''''''''''
                'BUILDING COLUMNS AT SECTION LOCATION Y=nY
                mZ = Columns.GetUpperBound(2)
                ' Columns use row nY itself, not NY1, and all mX + 1 column lines.
                For i = 0 To mX
                    For j = 0 To mZ
                        If Columns(i, nY, j).IsActive(MyN) Then
                            Try
                                Columns(i, nY, j).Draw_Column2D(MyN, MyG, g, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True)
                            Catch ex As Exception
                                ' Unlike the other elements, a column drawing error is shown in a
                                ' message box, after which drawing continues with the next column.
                                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "DEEP :ERROR DRAWING COLUMN")
                            End Try
                        End If
                    Next
                Next
                'BUILDING FLOOR
                mZ = Floors.GetUpperBound(2)
                ' In the nested Try blocks, the outer one catches a failing IsActive lookup and
                ' the inner one a drawing error.
                For i = 0 To mX - 1
                    For j = 0 To mZ
                        Try
                            If Floors(i, NY1, j).IsActive(MyN) Then
                                Try
                                    Floors(i, NY1, j).Draw_Floor2D(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True)
                                Catch ex As Exception
                                End Try
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                Next
                ''''''''''''''''''''''''''''''
                'BUILDING BEAMS
                For i = 0 To mX - 1
                    ' The beam loop reuses mZ from the floor loop, so beams are looked up on every
                    ' floor level.
                    For j = 0 To mZ
                        If Floors(i, NY1, j).HasBeam(0, MyN) Then
                            Try
                                Beams(Floors(i, NY1, j).BeamIndex(0)).Draw_BuildingBeam2D(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True)
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                Next
                ''''''''''''''''''''''''''''''''''''''''''''
                'FOR EACH BUILDING FOOTING
                If Not UseBaseSlab Then
                    ' Individual footings along row nY are drawn only when no base slab is used.
                    mX = Foot.GetUpperBound(0)
                    For i = 0 To mX
                        Try
                            If Foot(i, nY).IsActive(MyN) Then Foot(i, nY).DrawGR(g, MyG.ScaleX, MyG.ScaleY, MyG, MyN, Xo, Zo, MyI, False, True)
                        Catch ex As Exception
                        End Try
                    Next

                Else
                    'DRAW BASE AREA CONFORMING
                    Try
                        Dim uSF, nodex1, nodex2, nodeZ As Double
                        Dim X1, Z1, W1, H1 As Integer
                        mX = Foot.GetUpperBound(0)
                        ' The slab spans between the first and last footing in row nY. Min and Max
                        ' order the two ends whichever has the larger x.
                        nodex1 = Math.Min(Foot(0, nY).x, Foot(mX, nY).x) 'feet
                        nodex2 = Math.Max(Foot(0, nY).x, Foot(mX, nY).x) 'feet
                        ' The slab top is the base area elevation raised by FloorTBase, as in the
                        ' rotated-section drawing.
                        nodeZ = BaseArea.Z(MyN) + FloorTBase
                        ' World to screen: x grows right from MyG.Xmin, and elevation grows
                        ' upward, so it is subtracted from MyG.Ymax. For example, Xmin = 0, ScaleX
                        ' = 10 and nodex1 = 5 give X1 = Xo + 50; assigning to Integer rounds the
                        ' pixels.
                        X1 = Xo + (nodex1 - MyG.Xmin) * MyG.ScaleX
                        Z1 = Zo + (MyG.Ymax - nodeZ) * MyG.ScaleY
                        H1 = FloorTBase * MyG.ScaleY
                        W1 = (nodex2 - nodex1) * MyG.ScaleX
                        g.FillRectangle(Brushes.Gray, X1, Z1, W1, H1)
                        g.DrawRectangle(Pens.Black, X1, Z1, W1, H1)
                        ' Surcharge arrows are scaled so that a load of BaseArea.qZ(MyN) draws at
                        ' twice the slab's pixel height; a slab 20 px high gives uSF = 40/qZ.
                        uSF = (2 * H1) / BaseArea.qZ(MyN)
                        UniformSurcharge_Draw(MyN, g, BaseArea, Foot(0, nY).y, Xo, Zo, MyG, MyI, uSF, MyFontSmall, THETArad, Foot(0, nY).x, True)
                    Catch ex As Exception

                    End Try
                End If
                ''''''''''''''''''''''''''''''''
                If ShowName Then
                    Draw_Name2D(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, False, 0)
                End If
            End If
            ''''''''''''''''''''''''''''''''
            If Not IsActive(MyN) Then
                ' The deactivated outline replaces all element drawing.
                Draw_BuildingDeactivated(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True)
                If ShowName Then Draw_Name2D(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, False, 0)
            End If

        End Sub


        ''' <summary>
        ''' Draws the building cut by a section line through (xWall, yWall) at THETAdeg, including
        ''' elements near that line. MyN1 is clamped separately against the building's IsActive
        ''' array and each element's own, so an index past an element's stored range falls back to
        ''' that element's last entry.
        ''' </summary>
        Public Sub Draw2D_AtRotatedSection(ByRef MyN1 As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef Yo As Integer, ByRef nY As Integer, ByRef MyI As ProjectInformation, ByRef xWall As Double, ByRef yWall As Double, ByRef THETAdeg As Double, ByRef viewZone As Double)
            Dim MyN As Integer = Math.Min(MyN1, Me.IsActive.GetUpperBound(0))
            Dim NY1, mX, mZ As Integer
            Dim Ro As Integer
            Dim xInt(), yint(), yobs, xp1(), yp1(), xp2, yp2, visZone As Double
            Dim NODES As List(Of Vertex)
            If IsActive(MyN) Then
                ' Half of viewZone is passed as both extents to PointIsWithinZone.
                visZone = 0.5 * viewZone
                mX = Columns.GetUpperBound(0)
                NY1 = Math.Min(nY, nY - 1)
                NY1 = Math.Max(NY1, 0)
                mZ = Floors.GetUpperBound(2)
                ReDim xp1(1)
                ReDim yp1(1)
                ' The section line is a 2000-unit segment centred on (xWall, yWall) along
                ' THETAdeg; perimeter edges more than 1000 units away along the line are not met.
                xp1(0) = xWall - 1000 * Math.Cos(RAD(THETAdeg))
                xp1(1) = xWall + 1000 * Math.Cos(RAD(THETAdeg))
                yp1(0) = yWall - 1000 * Math.Sin(RAD(THETAdeg))
                yp1(1) = yWall + 1000 * Math.Sin(RAD(THETAdeg))
                NODES = GeneratePerimeterNodes(False)
                ' Appending a copy of the first node closes the perimeter, so its last edge is
                ' tested too.
                NODES.Add(NODES(0).Clone)
                If Mod_Math.Path_Segment_Intersect_List(NODES, xp1(0), yp1(0), xp1(1), yp1(1), xInt, yint) Then
                    If Not THETAdeg = 0 Then
                        ' For a non-zero angle, the crossings are transformed into section
                        ' coordinates relative to (xWall, yWall); at zero they are used as they
                        ' are.
                        TransformCoordinatesXref(xInt, yint, xWall, yWall, THETAdeg, False)
                    End If
                    ' yobs, the midpoint of the first two crossings, positions the name; it stays
                    ' 0 when the line misses the perimeter.
                    yobs = 0.5 * (xInt(0) + xInt(1))
                End If
                '''''''''''''''''''''''''''''''
                'BUILDING WALLS
                '''''''''''''''''''''''''''''''
                'BuildingWall Check_NOde within ROTATED VIEW ZONE
                For Each WALL In Me.Walls
                    Try
                        ' A wall is drawn when its first end lies in the view zone or when the
                        ' wall crosses the section line, so a wall whose first end is outside
                        ' still shows if it is cut.
                        If Mod_Math.PointIsWithinZone(xWall, yWall, THETAdeg, visZone, visZone, WALL.xb1, WALL.yb1) Then
                            WALL.Draw_Rotated(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, xWall, yWall, THETAdeg)
                        ElseIf Mod_Math.LineSegmentsIntesect(xp1(0), yp1(0), xp1(1), yp1(1), WALL.xb1, WALL.yb1, WALL.xb2, WALL.yb2, xp2, yp2) Then
                            WALL.Draw_Rotated(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, xWall, yWall, THETAdeg)
                        End If
                    Catch ex As Exception
                    End Try
                Next
                '''''''''''''''''''''''''''''''
                'BUILDING COLUMNS AT SECTION LOCATION Y=nY
                For Each COL As BuildingColumn In Me.Columns
                    Ro = Math.Min(MyN1, COL.IsActive.GetUpperBound(0))
                    If COL.IsActive(Ro) = True Then
                        ' Only the column's top point (Xt, Yt) is tested against the view zone.
                        Try
                            'Check_NOde within ROTATED VIEW ZONE
                            If Mod_Math.PointIsWithinZone(xWall, yWall, THETAdeg, visZone, visZone, COL.Xt, COL.Yt) Then
                                COL.Draw_Column2D_RotatedAxis(Ro, MyG, g, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, THETAdeg, xWall, yWall)
                            End If
                        Catch ex As Exception
                            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "DEEP :ERROR DRAWING COLUMN")
                        End Try
                    End If
                Next
                '
                'BUILDING FLOOR
                For Each FLR In Me.Floors
                    ' Active floors are drawn with no zone test, unlike walls, columns, beams and
                    ' footings.
                    Ro = Math.Min(MyN1, FLR.IsActive.GetUpperBound(0))
                    If FLR.IsActive(Ro) Then
                        FLR.Draw_Floor2D_RotatedAxis(Ro, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, xWall, yWall, THETAdeg)
                    End If
                    ' HasBeam is checked with the floor's clamped Ro, but the beam itself is drawn
                    ' with the building's MyN.
                    If FLR.HasBeam(0, Ro) Then
                        Try
                            If Mod_Math.PointIsWithinZone(xWall, yWall, THETAdeg, visZone, visZone, Beams(FLR.BeamIndex(0)).X1, Beams(FLR.BeamIndex(0)).Y1) Then
                                Beams(FLR.BeamIndex(0)).Draw_BuildingBeam2D_RotatedAxis(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, THETAdeg)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Next
                ''''''''''''''''''''''''''''''''''''''''''''
                'FOR EACH BUILDING FOOTING
                If Not UseBaseSlab Then
                    For Each FTG In Me.Foot
                        Try
                            Ro = Math.Min(MyN1, FTG.IsActive.GetUpperBound(0))
                            If FTG.IsActive(Ro) Then
                                ' Each footing is tested by its x, y point only.
                                If Mod_Math.PointIsWithinZone(xWall, yWall, THETAdeg, visZone, visZone, FTG.x, FTG.y) Then
                                    FTG.DrawOnRotatedAxis(g, MyG.ScaleX, MyG.ScaleY, MyG, MyN, Xo, Zo, MyI, False, True, THETAdeg, xWall, yWall, False, False)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next

                Else
                    'DRAW BASE AREA CONFORMING
                    Try
                        ' The crossing is computed again from the untransformed perimeter and
                        ' line, then transformed, so the slab ends are in section coordinates.
                        If Mod_Math.Path_Segment_Intersect_List(NODES, xp1(0), yp1(0), xp1(1), yp1(1), xInt, yint) Then
                            If Not THETAdeg = 0 Then
                                TransformCoordinatesXref(xInt, yint, xWall, yWall, THETAdeg, False)
                            End If

                            Dim uSF, nodex1, nodex2, nodeZ As Double
                            Dim X1, Z1, W1, H1 As Integer
                            nodex1 = Array_FindMin(xInt) 'feet
                            nodex2 = Array_FindMax(xInt) 'feet
                            nodeZ = Me.BaseArea.Z(MyN)
                            X1 = Xo + (nodex1 - MyG.Xmin) * MyG.ScaleX
                            ' The slab top sits at BaseArea.Z plus FloorTBase, as in Draw2D, and
                            ' Abs keeps W1 non-negative.
                            Z1 = Zo + (MyG.Ymax - nodeZ - Me.FloorTBase) * MyG.ScaleY
                            H1 = Me.FloorTBase * MyG.ScaleY
                            W1 = Math.Abs(nodex2 - nodex1) * MyG.ScaleX
                            g.FillRectangle(Brushes.Gray, X1, Z1, W1, H1)
                            g.DrawRectangle(Pens.Black, X1, Z1, W1, H1)
                            ' Arrow scaling is the same as in Draw2D; the surcharge is drawn only
                            ' between the slab ends nodex1 and nodex2.
                            uSF = (2 * H1) / Me.BaseArea.qZ(MyN)
                            UniformSurcharge_Draw_SpecifiedX1X2(MyN, g, BaseArea, Me.Foot(0, nY).y, Xo, Zo, MyG, MyI, uSF, MyFontSmall, nodex1, nodex2)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
            ''''''''''''''''''''''''''''''''
            If Not IsActive(MyN) Then
                Draw_BuildingDeactivated(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True)
            End If
            If ShowName Then
                ' The name is drawn whether or not the building is active, positioned with yobs
                ' from the section crossing.
                Draw_Name2D(MyN, g, MyG, MyG.ScaleX, MyG.ScaleY, Xo, Zo, True, True, yobs)
            End If
        End Sub

    End Class


End Module
End Namespace
