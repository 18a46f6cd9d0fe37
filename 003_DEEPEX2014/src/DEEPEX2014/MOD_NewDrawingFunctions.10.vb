' Builds closed pixel outlines of walls and supports in a GraphicsPath for a section graph. Each
' GenerateFrom method first maps model coordinates to pixels from the GraphSetting scales and
' limits plus the Xo/Yo offset. It then records the element's real model point in ActualX/ActualY,
' fills the PTS point array with the outline corners, resets GRP and adds PTS as one closed
' figure. GenerateFromSupport is the entry for supports: it picks a builder from the support type
' and section type, and looks the section up in the Project3D_Deep by the support's index. Walls
' become one rectangle, or two joined rectangles when a pile offset applies, and struts become a
' horizontal band whose thickness follows the section size.
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_BasicMethods
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_XSections
Imports DEEPEX2014.MOD_SupportSpacing
Imports DEEPEX2014.MOD_UIDrawFunctions
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_Strands
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_XSection_Datatypes
Imports DEEPEX2014.CLS_Strata
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_Project_Sections
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_3D_Project_DataStructures
Imports DEEPEX2014.MOD_3D_II
Imports DEEPEX2014.MOD_3D_Project_Slabs
Imports DEEPEX2014.MOD_Support_Datatypes
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.YieldPointLink

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions


    Partial Public Class DetectionPath

        ''' <summary>
        ''' Builds the outline of one wall instance. Position, width, top and length come from MyWW,
        ''' while MyWWsec supplies the pile-offset settings and the wall material type.
        ''' </summary>
        Public Sub GenerateFromWall(ByRef MyWW As WallInstance, ByRef MyG As GraphSetting, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyWWsec As Wall)

            Dim ScaleX, ScaleY As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            Dim Y1, Y2, X0, X1, X2, W, Y0 As Integer
            ' On Error Resume Next makes any runtime error skip to the following statement, so a
            ' failing step leaves the affected points with whatever values they held before
            ' instead of aborting the outline.
            On Error Resume Next
            ' ActualX/ActualY keep the wall's unscaled model point (X, Top) alongside the pixel
            ' outline.
            DP.ActualX = MyWW.X
            DP.ActualY = MyWW.Top
            ' Elevations map to screen with Y flipped, Y = Yo + (Ymax - elevation) * ScaleY, so
            ' the top of the wall gets the smaller pixel Y. Example: Yo = 10, Ymax = 0, Top = 0, L
            ' = 10, ScaleY = 5 gives Y1 = 10 and Y2 = 10 + 10 * 5 = 60.
            Y1 = Yo + (MyG.Ymax - MyWW.Top) * ScaleY
            ' The bottom of the wall is Top minus the wall length L.
            Y2 = Yo + (MyG.Ymax - (MyWW.Top - MyWW.L)) * ScaleY
            ' X maps without flipping, pixel = Xo + (x - Xmin) * ScaleX, and the result is rounded
            ' when stored in the Integer.
            X0 = Xo + (MyWW.X - MyG.Xmin) * ScaleX
            W = MyWW.W * ScaleX
            Y0 = MyWW.L * ScaleY
            ' Clamps the drawn width to at least 5 pixels so thin walls at small scales still give
            ' an outline with some area. The inclined branches below use the real width MyWW.W
            ' instead.
            W = Math.Max(5, W)

            ' Two outlines are drawn only when the section uses a pile offset, is concrete or a
            ' retaining pile, and has a non-zero offset. Every other case jumps to HERE and draws
            ' a single rectangle.
            If MyWWsec.UsePileOffset Then
                If MyWWsec.WallType = WallMaterialType.Concrete Or MyWWsec.WallType = WallMaterialType.RetainingPile Then


                    If Not MyWWsec.PileOffset = 0 Then

                        ' The straight case reuses the pre-scaled X0, W, Y1 and Y2, while the
                        ' inclined case builds corners in model units and rotates them before
                        ' scaling.
                        If Not MyWW.WallIsInclined Then
                            Dim X3 As Integer
                            ' X3 is the left pixel edge of the second pile, shifted by PileOffset
                            ' in model units, and it gets the same clamped width W as the first.
                            X3 = Xo + (MyWW.X + MyWWsec.PileOffset - MyG.Xmin) * ScaleX

                            ' Points 0-3 trace the first pile (top-left, bottom-left,
                            ' bottom-right, top-right) and points 4-7 trace the second in the same
                            ' order. Points 3 and 4 both lie on Y1, so the joining segment and the
                            ' closing segment from 7 back to 0 run along the top line.
                            ReDim Preserve PTS(7)
                            PTS(0).X = X0
                            PTS(0).Y = Y1
                            PTS(1).X = X0
                            PTS(1).Y = Y2
                            PTS(2).X = X0 + W
                            PTS(2).Y = Y2
                            PTS(3).X = X0 + W
                            PTS(3).Y = PTS(0).Y
                            PTS(4).X = X3
                            PTS(4).Y = Y1
                            PTS(5).X = X3
                            PTS(5).Y = Y2
                            PTS(6).X = X3 + W
                            PTS(6).Y = Y2
                            PTS(7).X = X3 + W
                            PTS(7).Y = PTS(0).Y
                        Else
                            ReDim Preserve PTS(7)
                            ' Corners are built in model units, ordered top-left, top-right,
                            ' bottom-right, bottom-left for each pile, so the rotation works on
                            ' the real geometry before scaling.
                            Dim EDx(7), EDy(7) As Double
                            EDx(0) = MyWW.X
                            EDx(1) = EDx(0) + MyWW.W
                            EDx(2) = EDx(1)
                            EDx(3) = EDx(0)

                            EDy(0) = MyWW.Top
                            EDy(1) = EDy(0)
                            EDy(2) = EDy(0) - MyWW.L
                            EDy(3) = EDy(2)

                            EDx(4) = MyWW.X + MyWWsec.PileOffset
                            EDx(5) = EDx(4) + MyWW.W
                            EDx(6) = EDx(5)
                            EDx(7) = EDx(4)

                            EDy(4) = MyWW.Top
                            EDy(5) = EDy(4)
                            EDy(6) = EDy(4) - MyWW.L
                            EDy(7) = EDy(6)
                            ' Passes the first pile's top-left corner as the pivot and BetaWall
                            ' converted from degrees to radians. The rotated corners are read back
                            ' from EDx and EDy, so both piles turn about the same point and stay
                            ' together.
                            Call Rotate_CoordinatesMult(EDx, EDy, EDx(0), EDy(0), MyWW.BetaWall * Math.PI / 180)

                            ' Each rotated corner is mapped to pixels with the same formulas used
                            ' for X0 and Y1 above.
                            For i = 0 To 7
                                PTS(i).X = Xo + (EDx(i) - MyG.Xmin) * ScaleX
                                PTS(i).Y = Yo + (MyG.Ymax - EDy(i)) * ScaleY
                            Next
                        End If
                    Else
                        ' A zero offset would place the second rectangle exactly on the first, so
                        ' the single-rectangle code is used instead.
                        GoTo HERE
                    End If

                Else
                    GoTo HERE
                End If

            Else
' Shared target for the plain case and for the GoTo jumps out of the pile-offset checks.
HERE:
                'real x,y are:
                If Not MyWW.WallIsInclined Then
                    ' ReDim Preserve resizes PTS to four points, dropping any extra points left
                    ' from an earlier eight-point outline.
                    ReDim Preserve PTS(3)
                    PTS(0).X = X0
                    PTS(0).Y = Y1
                    PTS(1).X = X0
                    PTS(1).Y = Y2
                    PTS(2).X = X0 + W
                    PTS(2).Y = Y2
                    PTS(3).X = X0 + W
                    PTS(3).Y = PTS(0).Y
                Else
                    Dim EDx(3), EDy(3) As Double
                    Dim NewTX, NewTY As Double
                    EDx(0) = MyWW.X
                    EDx(1) = EDx(0) + MyWW.W
                    EDx(2) = EDx(1)
                    EDx(3) = EDx(0)

                    EDy(0) = MyWW.Top
                    EDy(1) = EDy(0)
                    EDy(2) = EDy(0) - MyWW.L
                    EDy(3) = EDy(2)
                    ' Same rotation as the pile-offset case but with only four corners, pivoting
                    ' on the top-left corner (X, Top).
                    Call Rotate_CoordinatesMult(EDx, EDy, EDx(0), EDy(0), MyWW.BetaWall * Math.PI / 180)

                    ReDim Preserve PTS(3)
                    For i = 0 To 3
                        PTS(i).X = Xo + (EDx(i) - MyG.Xmin) * ScaleX
                        PTS(i).Y = Yo + (MyG.Ymax - EDy(i)) * ScaleY
                    Next

                End If

            End If
            'the Grp also

            GRP.Reset()
            ' GRP is reset before the points are added so no earlier outline remains in the path.
            ' CloseFigure then joins the last point back to the first.
            GRP.AddLines(PTS)
            GRP.CloseFigure()


        End Sub

        ''' <summary>
        ''' Outline for a single wall element, like GenerateFromWall but without an inclined case,
        ''' so the rectangle is always axis-aligned.
        ''' </summary>
        Public Sub GenerateFromWallElement(ByRef MyWW As WallElement, ByRef MyWS As Wall, ByRef MyG As GraphSetting, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)

            Dim ScaleX, ScaleY As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            Dim Y1, Y2, X0, X1, X2, W, Y0 As Integer
            On Error Resume Next
            DP.ActualX = MyWW.X
            DP.ActualY = MyWW.Top
            Y1 = Yo + (MyG.Ymax - MyWW.Top) * ScaleY
            Y2 = Yo + (MyG.Ymax - (MyWW.Top - MyWW.L)) * ScaleY
            X0 = Xo + (MyWW.X - MyG.Xmin) * ScaleX
            ' The width comes from the section MyWS rather than the element, so all elements of
            ' one section get the same pixel width, at least 5 pixels after the clamp below.
            W = MyWS.W * ScaleX
            Y0 = MyWW.L * ScaleY
            W = Math.Max(5, W)
            If MyWS.UsePileOffset Then
                If MyWS.WallType = WallMaterialType.Concrete Or MyWS.WallType = WallMaterialType.RetainingPile Then


                    If Not MyWS.PileOffset = 0 Then

                        Dim X3 As Integer
                        X3 = Xo + (MyWW.X + MyWS.PileOffset - MyG.Xmin) * ScaleX

                        ' Eight-point outline as in GenerateFromWall: the first pile at X0 and the
                        ' second at X3, joined along the top line Y1.
                        ReDim Preserve PTS(7)
                        PTS(0).X = X0
                        PTS(0).Y = Y1
                        PTS(1).X = X0
                        PTS(1).Y = Y2
                        PTS(2).X = X0 + W
                        PTS(2).Y = Y2
                        PTS(3).X = X0 + W
                        PTS(3).Y = PTS(0).Y
                        PTS(4).X = X3
                        PTS(4).Y = Y1
                        PTS(5).X = X3
                        PTS(5).Y = Y2
                        PTS(6).X = X3 + W
                        PTS(6).Y = Y2
                        PTS(7).X = X3 + W
                        PTS(7).Y = PTS(0).Y
                    Else
                        GoTo HERE
                    End If

                Else
                    GoTo HERE
                End If

            Else
HERE:
                'real x,y are:
                ReDim Preserve PTS(3)
                ' Single rectangle traced top-left, bottom-left, bottom-right, top-right.
                PTS(0).X = X0
                PTS(0).Y = Y1
                PTS(1).X = X0
                PTS(1).Y = Y2
                PTS(2).X = X0 + W
                PTS(2).Y = Y2
                PTS(3).X = X0 + W
                PTS(3).Y = PTS(0).Y

            End If
            'the Grp also

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()


        End Sub

        ''' <summary>
        ''' Builds a polygon through the model points in MyRT.x and MyRT.y, in their stored order.
        ''' </summary>
        Public Sub GenerateFromRTWall(ByRef MyRT As RT_Wall, ByRef MyG As GraphSetting, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)

            On Error Resume Next

            ' The first vertex is recorded as the actual position.
            DP.ActualX = MyRT.x(0)
            DP.ActualY = MyRT.y(0) 'getting the actual coordinates
            Dim h, k As Integer
            ' The point count comes from the x array alone. Y is expected to have at least as many
            ' entries; otherwise the failing reads are skipped by On Error Resume Next.
            k = MyRT.x.GetUpperBound(0)
            ReDim Preserve DP.PTS(k)
            For h = 0 To k
                ' Uses the same mapping as the walls: X measured from Xmin with ScaleX, and Y
                ' flipped from Ymax with ScaleY.
                PTS(h).X = Xo + (MyRT.x(h) - MyG.Xmin) * MyG.ScaleX
                PTS(h).Y = Yo + (MyG.Ymax - MyRT.y(h)) * MyG.ScaleY
            Next
            GRP.Reset()
            ' Closing the figure joins the last vertex back to the first, so the point list need
            ' not repeat its starting point.
            GRP.AddLines(PTS)
            GRP.CloseFigure()


        End Sub

        ''' <summary>
        ''' Entry point for supports. It chooses a builder from MySP.Type and, for most types,
        ''' passes the section or element found at MySP.Index in P3. A type outside 0 to 10 matches
        ''' no case and leaves the path unchanged.
        ''' </summary>
        Public Sub GenerateFromSupport(ByRef MySP As Support, ByVal MyStage As Integer, ByRef MyG As GraphSetting _
                                           , ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer,
                                           ByRef Yo As Integer, ByVal SCLload As Double, ByRef DS As DesignSection,
                                           ByRef P3 As Project3D_Deep)
            Dim Z As Integer
            'FULL POLYMORPHISM
            Select Case MySP.Type
                'It is a Tie Back
                Case 0
                    ' Helical anchors always use tieback entry 0, whatever MySP.Index holds; other
                    ' tiebacks use their own index.
                    If Not MySP.IsHelicalAnchor Then
                        Z = MySP.Index
                        Call GenerateFromTieback(MySP, P3.Tiebacks(Z), MyStage, MyG, MyI, DP, Xo, Yo)
                    Else
                        Z = 0
                        Call GenerateFromTieback(MySP, P3.Tiebacks(Z), MyStage, MyG, MyI, DP, Xo, Yo)
                    End If

                Case 1
                    Z = MySP.Index
                    ' StrutSectionType selects the section list: 1 for hydraulic, 0 for steel and
                    ' 2 for timber. Any other value builds nothing.
                    If MySP.StrutSectionType = 1 Then 'hydraulic
                        ' For a hydraulic strut only the main section's BM.D value is passed,
                        ' which selects the Double overload of GenerateFromStrut and its minimum
                        ' width of 6.
                        Call GenerateFromStrut(MySP, P3.HydraulicStruts(Z).MainStrutSection.BM.D, MyStage, MyG, MyI, DP, Xo, Yo, DS)
                    ElseIf MySP.StrutSectionType = 0 Then 'normal steel
                        Call GenerateFromStrut(MySP, P3.Struts(Z), MyStage, MyG, MyI, DP, Xo, Yo, DS)
                    ElseIf MySP.StrutSectionType = 2 Then 'timber
                        Call GenerateFromStrut(MySP, P3.TimberStrutSections(Z), MyStage, MyG, MyI, DP, Xo, Yo, DS)
                    End If

                Case 2
                    Z = MySP.Index
                    If MySP.StrutSectionType = 0 Then
                        ' Rakers use the same section lookup as struts but go through
                        ' GenerateFromRaker. Here the hydraulic case passes the whole main
                        ' section, not just D.
                        Call GenerateFromRaker(MySP, P3.Struts(Z), MyStage, MyG, MyI, DP, Xo, Yo, DS)
                    ElseIf MySP.StrutSectionType = 1 Then
                        Call GenerateFromRaker(MySP, P3.HydraulicStruts(Z).MainStrutSection, MyStage, MyG, MyI, DP, Xo, Yo, DS)
                    ElseIf MySP.StrutSectionType = 2 Then
                        Call GenerateFromRaker(MySP, P3.TimberStrutSections(Z), MyStage, MyG, MyI, DP, Xo, Yo, DS)
                    End If

                Case 3
                    'check if it is a concrete element or not
                    Dim TempVAL As Double
                    TempVAL = Math.Round(Math.Abs(Math.Cos(RAD(MySP.Angle))), 2)
                    Z = MySP.Index
                    ' The absolute cosine, rounded to two decimals, decides the element type. A
                    ' cosine of 0.996 rounds to 1.00 and is drawn as a flat slab, while 0.98 goes
                    ' to the concrete-element builder. Both read P3.Slabs at MySP.Index.
                    If Math.Round(Math.Abs(Math.Cos(RAD(MySP.Angle))), 2) = 1 Then 'flat slab
                        Call GenerateFromFloorSlab(MySP, P3.Slabs(Z), MyStage, MyG, MyI, SCLload, DP, Xo, Yo)
                    Else
                        Call GenerateFromConcreteElem(MySP, P3.Slabs(Z), MyStage, Xo, Yo, MyG, MyI)
                    End If


                ' Fixed and spring supports need no section lookup, so no index is read.
                Case 4
                    'fixed support, no z index
                    Call GenerateFromFixedSupport(MySP, MyStage, MyG, MyI, DP, Xo, Yo)

                Case 5
                    'spring support, no z index
                    Call GenerateFromSpringSupport(MySP, MyStage, MyG, MyI, DP, Xo, Yo)
                Case 6
                    'Strut with wale beams
                    Z = MySP.Index
                    ' Wale-beam supports take their entry from WaleSupports at MySP.Index rather
                    ' than from P3, and also receive all of P3.WaleSections.
                    Call GenerateFromWaleBeamSupport(MySP, WaleSupports(Z), P3.WaleSections, MyStage, MyG, MyI, Xo, Yo, P3)
                Case 7
                    'bored pile

                    GRP = New GraphicsPath
                    ' The bored pile's own outline is appended as a separate figure (connect
                    ' False) to a fresh path, so no pixel points are computed here and PTS keeps
                    ' its previous contents.
                    GRP.AddPath(MySP.MyPile.MyPile.MyPile.DetectPath.GRP, False)
                    ' Records the support's model X and Z as the actual position.
                    ActualX = MySP.X
                    ActualY = MySP.Z

                ' Types 8, 9 and 10 share one builder for reinforcement anchors on walls.
                Case 8, 9, 10
                    'reinforcement anchors on walls type 8,9,10
                    Call GenerateFromReinSupport(MySP, MyStage, MyG, MyI, DP, Xo, Yo)


            End Select

        End Sub

        ''' <summary>
        ''' Builds a tieback outline: a narrow band along the free length followed by a band along
        ''' the fixed length sized from Dfix, both running from the head at (X, Z) along the support
        ''' angle.
        ''' </summary>
        Public Sub GenerateFromTieback(ByRef MySP As Support, ByRef MyTB As Tieback, ByVal MyStage As Integer, ByRef MyG As GraphSetting _
                                           , ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)


            Dim MyPEN As New Pen(Color.DimGray)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Lo As Double
            Dim X1, X2, Y1, Y2, F_X1, F_X2, F_Y1, F_Y2, F_Y1f, F_Y2f As Integer
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z
            ' The head position in pixels, mapped as for walls with Y flipped from Ymax.
            X1 = Xo + (MySP.X - MyG.Xmin) * ScaleX
            Y1 = Yo + (MyG.Ymax - MySP.Z) * ScaleY
            'create the vector of the angles
            X2 = X1 - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) * ScaleX
            ' End of the free length. The tieback runs toward smaller X by cos(angle) and downward
            ' on screen by sin(angle), with the angle converted from degrees. Example: angle 0,
            ' Lfree 10 and ScaleX 4 put X2 40 pixels left of X1 at the same Y.
            Y2 = Y1 + MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) * ScaleY

            ' F_X1/F_Y1 is the far end of the fixed length, Lfree + Lfix from the head along the
            ' same direction.
            F_X1 = X1 - (MySP.Lfree + MySP.Lfix) * Math.Cos(MySP.Angle * Math.PI / 180) * ScaleX
            F_Y1 = Y1 + (MySP.Lfree + MySP.Lfix) * Math.Sin(MySP.Angle * Math.PI / 180) * ScaleY

            ' The handle is zeroed for tiebacks, whereas the strut builders below set it to their
            ' start point.
            DP.Handle.X = 0
            DP.Handle.Y = 0

            'it will be line
            'directly assign the pts
            Dim half_width_fix As Double
            Dim halfwidth_strand As Double
            halfwidth_strand = 2
            ' The strand half-width is at least 2 pixels, or the strand diameter converted with
            ' ConvDX and scaled with ScaleX if that is larger.
            halfwidth_strand = Math.Max(halfwidth_strand, MyTB.Dstrand * MyI.ConvDX * ScaleX)
            ' DXs/DX and DYs/DY are the perpendicular offsets for the strand and fixed bands.
            ' Sin(angle) shifts X and cos(angle) shifts Y, so the band edges stay parallel to the
            ' tieback line. At angle 0, DXs and DYs are 0, and DX and DY equal the half-widths,
            ' giving purely vertical offsets.
            Dim DXs As Integer = halfwidth_strand * System.Math.Sin(MySP.Angle * Math.PI / 180)


            Dim DYs As Integer
            half_width_fix = 2
            ' The fixed-length half-width uses the same rule with Dfix, so the fixed zone is drawn
            ' wider whenever Dfix exceeds Dstrand.
            half_width_fix = Math.Max(half_width_fix, MyTB.Dfix * MyI.ConvDX * ScaleX)
            DYs = half_width_fix * System.Math.Sin(MySP.Angle * Math.PI / 180)

            Dim DX As Integer = halfwidth_strand * System.Math.Cos(MySP.Angle * Math.PI / 180)
            Dim DY As Integer = half_width_fix * System.Math.Cos(MySP.Angle * Math.PI / 180)

            ' The eight points trace one side from the head to the free end (0-1), step to the
            ' fixed width (2), run to the fixed end (3), cross it (4), and return along the other
            ' side (5-7) to the head. ReDim needs no Preserve because every point is reassigned.
            ReDim PTS(7)
            PTS(0).X = X1 - DXs : PTS(1).X = X2 - DXs : PTS(2).X = X2 - DYs : PTS(3).X = F_X1 - DYs 'to create symetrry on the 2 sides
            PTS(4).X = F_X1 + DYs : PTS(5).X = X2 + DYs : PTS(6).X = X2 + DXs : PTS(7).X = X1 + DXs

            PTS(0).Y = Y1 - DX : PTS(1).Y = Y2 - DX : PTS(2).Y = Y2 - DY : PTS(3).Y = F_Y1 - DY
            PTS(4).Y = F_Y1 + DY : PTS(5).Y = Y2 + DY : PTS(6).Y = Y2 + DX : PTS(7).Y = Y1 + DX
            MyPEN.Dispose()

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub

        ''' <summary>
        ''' Builds a horizontal band for a steel strut between its two ends, honouring the graph's
        ''' reversed axes and any wale beam faces in DS. The overloads below repeat this logic with
        ''' different width rules.
        ''' </summary>
        Public Sub GenerateFromStrut(ByRef MySP As Support, ByVal MyStrut As Strut, ByVal MyStage As Integer _
                                         , ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation _
                                         , ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer,
                                         ByRef DS As DesignSection)

            'the same for normal and Rakers are used
            Dim MyPEN As New Pen(Color.DimGray)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Lo As Double
            Dim X1, X2, Y1, Y2, F_X1, F_X2, F_Y1, F_Y2, F_Y1f, F_Y2f As Integer
            Dim DYDX As Double
            '**********************
            '23-11-2010
            'define the orientation
            Dim DirX, DirY, OrX, OrY As Integer
            Dim OrXD, OrYD As Double
            ' With ReverseX the origin moves to Xmax and the direction flips, so pixel X = Xo +
            ' (Xmax - x) * ScaleX and a larger model X lies further left.
            If Not MyG.ReverseX Then
                DirX = 1
                OrXD = MyG.Xmin
            Else
                DirX = -1
                OrXD = MyG.Xmax
            End If

            ' Without ReverseY the pixel Y grows with elevation from Ymin. With ReverseY it
            ' becomes Yo + (Ymax - Z) * ScaleY, matching the wall mapping.
            If Not MyG.ReverseY Then
                DirY = 1
                OrYD = MyG.Ymin
            Else
                DirY = -1
                OrYD = MyG.Ymax
            End If

            '***********************
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z
            ' A non-zero angle lays the strut from X toward larger X, while a zero angle lays it
            ' from X - Lfree up to X.
            If Not MySP.Angle = 0 Then
                'calculate x start
                Dim TEMPXSTART As Double = MySP.X
                Dim TEMPXEND As Double = MySP.X + MySP.Lfree
                Try
                    ' With a start wale beam, the start moves to that beam's tempXface while the
                    ' end stays at X + Lfree. Example: X = 0, Lfree = 10 and face = 0.5 give start
                    ' 0.5 and end 0.5 + 10 - 0.5 = 10.
                    If Not MySP.WaleBeamIndex < 0 Then
                        TEMPXSTART = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        TEMPXEND = TEMPXSTART + MySP.Lfree - (DS.WaleBeams(MySP.WaleBeamIndex).tempXface - MySP.X)
                    End If
                Catch ex As Exception
                End Try

                ' The Try blocks swallow any error, such as an index beyond DS.WaleBeams, and
                ' leave the ends as already computed.
                Try
                    ' An end wale beam sets the far end to its face, overriding whatever the first
                    ' block computed.
                    If Not MySP.WaleBeamIndexEnd < 0 Then
                        TEMPXEND = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
                    End If
                Catch ex As Exception
                End Try

                X1 = Xo + (TEMPXSTART - OrXD) * DirX * ScaleX
                X2 = Xo + (TEMPXEND - OrXD) * DirX * ScaleX
            Else

                Dim TEMPXSTART As Double = MySP.X - MySP.Lfree
                Dim TEMPXEND As Double = MySP.X
                Try
                    ' Here the wale face moves the whole strut, shifting both ends by face - X.
                    ' Example: X = 10, Lfree = 8 and face = 9.5 give end 9.5 and start 2 - 0.5 =
                    ' 1.5, so the length stays 8.
                    If Not MySP.WaleBeamIndex < 0 Then
                        TEMPXEND = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        TEMPXSTART = TEMPXSTART - (MySP.X - DS.WaleBeams(MySP.WaleBeamIndex).tempXface)
                    End If
                Catch ex As Exception
                End Try

                Try
                    If Not MySP.WaleBeamIndexEnd < 0 Then
                        ' With an end wale beam, the start (the end away from X) snaps to that
                        ' beam's face.
                        TEMPXSTART = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
                    End If
                Catch ex As Exception
                End Try

                X1 = Xo + (TEMPXSTART - OrXD) * DirX * ScaleX
                X2 = Xo + (TEMPXEND - OrXD) * DirX * ScaleX


            End If

            ' Struts are horizontal, so both ends share the pixel Y of elevation Z.
            Y1 = Yo + (MySP.Z - OrYD) * DirY * ScaleY
            Y2 = Y1
            Dim half_width As Integer
            ' Active struts are at least 8 pixels and grow with the section size, converted by
            ' ConvDX and scaled by ScaleY. That size is D for circular hollow and general sections
            ' and the flange width bf for flat ones. Inactive struts get a fixed 7.
            If MySP.IsActive(MyStage) Then
                half_width = 8
                If MyStrut.BM.Type = BasicGeoSectionType.CircularHollow Then
                    half_width = Math.Max(half_width, MyStrut.BM.D * ScaleY * MyI.ConvDX)
                ElseIf MyStrut.BM.IsFlat Then
                    half_width = Math.Max(half_width, MyStrut.BM.bf * ScaleY * MyI.ConvDX) 'to take into account the section diametre
                Else
                    half_width = Math.Max(half_width, MyStrut.BM.D * ScaleY * MyI.ConvDX) 'to take into account the section diametre
                End If
            Else
                half_width = 7
            End If

            Dim half_width_half As Integer
            ' The Integer assignment rounds the quotient. For example, 8 / 2 = 4, and the 2-pixel
            ' margin added below brings it to 6, so the minimum active band spans Y1 - 6 to Y1 +
            ' 6.
            half_width_half = half_width / 2 'the half with for the handle
            MyPEN.Dispose()
            ' The handle is the start point (X1, Y1).
            DP.Handle.X = X1
            DP.Handle.Y = Y1

            'it will be line
            'directly assign the pts
            ReDim PTS(3)
            half_width_half = half_width_half + 2 'to protect from the selection points phase
            ' Four corners run from X1 to X2 along the upper edge and back along the lower edge,
            ' and GRP is rebuilt from them.
            PTS(0).X = X1 : PTS(1).X = X2 : PTS(2).X = X2 : PTS(3).X = X1
            PTS(0).Y = Y1 - half_width_half : PTS(1).Y = PTS(0).Y : PTS(2).Y = Y1 + half_width_half : PTS(3).Y = PTS(2).Y
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub

        ''' <summary>
        ''' Overload taking only a diameter, used for hydraulic struts. It keeps the same end and
        ''' orientation logic, but the width ignores the stage: at least 6 pixels, or MyDiam *
        ''' ScaleY * ConvDX if larger.
        ''' </summary>
        Public Sub GenerateFromStrut(ByRef MySP As Support, ByVal MyDiam As Double, ByVal MyStage As Integer _
                                         , ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation _
                                         , ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer,
                                         ByRef DS As DesignSection)

            'the same for normal and Rakers are used
            Dim MyPEN As New Pen(Color.DimGray)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Lo As Double
            Dim X1, X2, Y1, Y2, F_X1, F_X2, F_Y1, F_Y2, F_Y1f, F_Y2f As Integer
            Dim DYDX As Double
            '**********************
            '23-11-2010
            'define the orientation
            Dim DirX, DirY, OrX, OrY As Integer
            Dim OrXD, OrYD As Double
            If Not MyG.ReverseX Then
                DirX = 1
                OrXD = MyG.Xmin
            Else
                DirX = -1
                OrXD = MyG.Xmax
            End If

            If Not MyG.ReverseY Then
                DirY = 1
                OrYD = MyG.Ymin
            Else
                DirY = -1
                OrYD = MyG.Ymax
            End If

            '***********************
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z
            If Not MySP.Angle = 0 Then
                'calculate x start
                Dim TEMPXSTART As Double = MySP.X
                Dim TEMPXEND As Double = MySP.X + MySP.Lfree
                Try
                    If Not MySP.WaleBeamIndex < 0 Then
                        TEMPXSTART = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        TEMPXEND = TEMPXSTART + MySP.Lfree - (DS.WaleBeams(MySP.WaleBeamIndex).tempXface - MySP.X)
                    End If
                Catch ex As Exception
                End Try

                Try
                    If Not MySP.WaleBeamIndexEnd < 0 Then
                        TEMPXEND = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
                    End If
                Catch ex As Exception
                End Try

                X1 = Xo + (TEMPXSTART - OrXD) * DirX * ScaleX
                X2 = Xo + (TEMPXEND - OrXD) * DirX * ScaleX
            Else

                Dim TEMPXSTART As Double = MySP.X - MySP.Lfree
                Dim TEMPXEND As Double = MySP.X
                Try
                    If Not MySP.WaleBeamIndex < 0 Then
                        TEMPXEND = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        TEMPXSTART = TEMPXSTART - (MySP.X - DS.WaleBeams(MySP.WaleBeamIndex).tempXface)
                    End If
                Catch ex As Exception
                End Try

                Try
                    If Not MySP.WaleBeamIndexEnd < 0 Then
                        TEMPXSTART = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
                    End If
                Catch ex As Exception
                End Try

                X1 = Xo + (TEMPXSTART - OrXD) * DirX * ScaleX
                X2 = Xo + (TEMPXEND - OrXD) * DirX * ScaleX


            End If

            Y1 = Yo + (MySP.Z - OrYD) * DirY * ScaleY
            Y2 = Y1
            Dim half_width As Integer
            half_width = 6
            half_width = Math.Max(half_width, MyDiam * ScaleY * MyI.ConvDX) 'to take into account the section dimetre
            MyPEN.Dispose()


            Dim half_width_half As Integer
            half_width_half = half_width / 2 'the half with for the handle
            DP.Handle.X = X1
            DP.Handle.Y = Y1

            'it will be line
            'directly assign the pts
            ReDim PTS(3)
            ' Example: the minimum of 6 halves to 3 and becomes 5 with the margin, so the band
            ' runs from Y1 - 5 to Y1 + 5.
            half_width_half = half_width_half + 2 'to protect from the selection points phase
            PTS(0).X = X1 : PTS(1).X = X2 : PTS(2).X = X2 : PTS(3).X = X1
            PTS(0).Y = Y1 - half_width_half : PTS(1).Y = PTS(0).Y : PTS(2).Y = Y1 + half_width_half : PTS(3).Y = PTS(2).Y
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub

        ''' <summary>
        ''' Overload for timber struts, with the same ends and orientation. The active width is at
        ''' least 8 or the timber D scaled by ScaleY and ConvDX, and an inactive strut gets 7.
        ''' </summary>
        Public Sub GenerateFromStrut(ByRef MySP As Support, ByRef MyStrut As TimberSection, ByVal MyStage As Integer _
                                        , ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation _
                                        , ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer,
                                        ByRef DS As DesignSection)

            'the same for normal and Rakers are used
            Dim MyPEN As New Pen(Color.DimGray)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Lo As Double
            Dim X1, X2, Y1, Y2, F_X1, F_X2, F_Y1, F_Y2, F_Y1f, F_Y2f As Integer
            Dim DYDX As Double
            '**********************
            '23-11-2010
            'define the orientation
            Dim DirX, DirY, OrX, OrY As Integer
            Dim OrXD, OrYD As Double
            If Not MyG.ReverseX Then
                DirX = 1
                OrXD = MyG.Xmin
            Else
                DirX = -1
                OrXD = MyG.Xmax
            End If

            If Not MyG.ReverseY Then
                DirY = 1
                OrYD = MyG.Ymin
            Else
                DirY = -1
                OrYD = MyG.Ymax
            End If

            '***********************
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z
            If Not MySP.Angle = 0 Then
                'calculate x start
                Dim TEMPXSTART As Double = MySP.X
                Dim TEMPXEND As Double = MySP.X + MySP.Lfree
                Try
                    If Not MySP.WaleBeamIndex < 0 Then
                        TEMPXSTART = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        TEMPXEND = TEMPXSTART + MySP.Lfree - (DS.WaleBeams(MySP.WaleBeamIndex).tempXface - MySP.X)
                    End If
                Catch ex As Exception
                End Try

                Try
                    If Not MySP.WaleBeamIndexEnd < 0 Then
                        TEMPXEND = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
                    End If
                Catch ex As Exception
                End Try

                X1 = Xo + (TEMPXSTART - OrXD) * DirX * ScaleX
                X2 = Xo + (TEMPXEND - OrXD) * DirX * ScaleX
            Else

                Dim TEMPXSTART As Double = MySP.X - MySP.Lfree
                Dim TEMPXEND As Double = MySP.X
                Try
                    If Not MySP.WaleBeamIndex < 0 Then
                        TEMPXEND = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        TEMPXSTART = TEMPXSTART - (MySP.X - DS.WaleBeams(MySP.WaleBeamIndex).tempXface)
                    End If
                Catch ex As Exception
                End Try

                Try
                    If Not MySP.WaleBeamIndexEnd < 0 Then
                        TEMPXSTART = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
                    End If
                Catch ex As Exception
                End Try

                X1 = Xo + (TEMPXSTART - OrXD) * DirX * ScaleX
                X2 = Xo + (TEMPXEND - OrXD) * DirX * ScaleX


            End If

            Y1 = Yo + (MySP.Z - OrYD) * DirY * ScaleY
            Y2 = Y1
            Dim half_width As Integer
            If MySP.IsActive(MyStage) Then
                half_width = 8


                half_width = Math.Max(half_width, MyStrut.D * ScaleY * MyI.ConvDX) 'to take into account the section diametre

            Else
                half_width = 7
            End If

            Dim half_width_half As Integer
            ' At the active minimum, 8 halves to 4 and becomes 6 with the margin below, giving a
            ' 12-pixel band.
            half_width_half = half_width / 2 'the half with for the handle
            MyPEN.Dispose()
            DP.Handle.X = X1
            DP.Handle.Y = Y1

            'it will be line
            'directly assign the pts
            ReDim PTS(3)
            half_width_half = half_width_half + 2 'to protect from the selection points phase
            PTS(0).X = X1 : PTS(1).X = X2 : PTS(2).X = X2 : PTS(3).X = X1
            PTS(0).Y = Y1 - half_width_half : PTS(1).Y = PTS(0).Y : PTS(2).Y = Y1 + half_width_half : PTS(3).Y = PTS(2).Y
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub

    End Class

End Module
End Namespace
