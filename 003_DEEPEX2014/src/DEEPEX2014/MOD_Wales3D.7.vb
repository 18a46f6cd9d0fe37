' Works out plan-view geometry for one waler segment (plan widths, azimuths, distances along the
' waler and bracing positions) and draws its moment-joint marks, dimension chains and stress-ratio
' colour bands. Each method reads the segment's own index fields (WP_Index, WS_Index, SP_Index,
' WL_Index) and WalerSectionType to find its section, support and wall in the project lists.
' Drawing goes from DrawStressCheck, which resolves the segment end nodes, to DrawStressGradient,
' which takes its band width from Return_MyPlanWidth and a colour per result station from
' ReturnStressColor and ReturnStressCheck. DrawMyDimensions and ReturnBracingLengthsAlongWaler
' build the same sorted list of positions along the waler, measured from its start node. Lookup
' failures are mostly swallowed and fall back to defaults: a 90 degree azimuth, a ratio of 100 or
' a width of 0.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Clipper2Lib
Imports DEEPEX2014.MOD_DeepExcavation_Module_2
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_TimberSections
Imports DEEPEX2014.MOD_Wales3D
Imports DeepExLink
Imports Newtonsoft.Json.Linq
Imports Triangle.Geometry

Namespace DEEPEX2014

Partial Module MOD_Wales3D

#Region "Manage Input"


#End Region

    Partial Public Class WaleSegment


#Region "Drawing Procedures"


        ''' <summary>
        ''' Draws one dashed tick for each distance in MC_L, measured from NN1 along the NN1→NN2
        ''' direction, reaching Offset1*MyWidth sideways. Does nothing when MC_L is empty.
        ''' </summary>
        Public Sub DrawMomentJoints(ByRef g As Graphics, ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef Xo As Double, ByRef Yo As Double, ByRef Offset1 As Double, ByRef OptDrawBlackWhite As Boolean, ByRef MyWidth As Double)

            If MC_L.Count = 0 Then Exit Sub
            ' The angle is used directly in Math.Cos and Math.Sin, so it is in radians.
            Dim SegAngle = FindAnglefromX(NN1, NN2)
            Dim ang = SegAngle - Math.PI / 2
            Dim MyPen As New Pen(System.Drawing.Brushes.Black)
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            Dim SX, SY, EX, EY As Double
            Dim X1, Y1, X2, Y2 As Integer
            For i As Integer = 0 To MC_L.Count - 1

                ' The tick starts on the segment axis and ends shifted by the vector (-sin, cos),
                ' which is the axis direction turned 90 degrees. For example, with a segment along
                ' +X, MC_L(i)=2 and Offset1*MyWidth=0.5, it runs from (NN1.X+2, NN1.Y) to
                ' (NN1.X+2, NN1.Y+0.5).
                SX = NN1.X + MC_L(i) * (Math.Cos(SegAngle))
                EX = NN1.X + MC_L(i) * (Math.Cos(SegAngle)) - (Offset1 * MyWidth) * (Math.Sin(SegAngle))
                SY = NN1.Y + MC_L(i) * (Math.Sin(SegAngle))
                EY = NN1.Y + MC_L(i) * (Math.Sin(SegAngle)) + (Offset1 * MyWidth) * (Math.Cos(SegAngle))

                ' World to screen mapping used throughout: X = Xo + (x - Xmin)*ScaleX and Y = Yo +
                ' (Ymax - y)*ScaleY, so world Y up becomes screen Y down. Assigning to Integer
                ' rounds to the nearest pixel.
                X1 = Xo + (SX - MyG.Xmin) * MyG.ScaleX
                X2 = Xo + (EX - MyG.Xmin) * MyG.ScaleX
                Y1 = Yo + (MyG.Ymax - SY) * MyG.ScaleY
                Y2 = Yo + (MyG.Ymax - EY) * MyG.ScaleY

                g.DrawLine(MyPen, X1, Y1, X2, Y2)

            Next
            ' The pen is created per call and released here after all ticks are drawn.
            MyPen.Dispose()
        End Sub


#End Region

        ''' <summary>
        ''' Plan width of the segment for its section family (0 wale section, 1 hydraulic, 2
        ''' timber). For a wale section on a type 0 support with Auto_Angle, the width uses the
        ''' azimuth 90 minus the support angle.
        ''' </summary>
        Public Function WaleSegment_PlanWidth(ByRef WS As List(Of WaleSection), ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef HydraulicWalers As List(Of HydraulicWale), ByRef TimberWalerSections As List(Of TimberSection), ByRef P3 As Project3D_Deep)

            Dim ID As Integer
            Dim ISP As Integer
            Dim IWL As Integer
            Dim Zaz As Boolean
            Dim Az As Double = 90

            Dim width As Double

            Try
                ' IWL is assigned before the WP lookup, so an out-of-range WP_Index still leaves
                ' the section index set. Only the angle falls back to 90 with Zaz False.
                ISP = SP_Index
                IWL = WL_Index
                ID = WP(WP_Index).DS_Index
                If DS(ID).Supports(ISP).Type = 0 Then
                    If WS(IWL).Auto_Angle Then
                        Az = DS(ID).Supports(ISP).Angle
                        Az = 90 - Az
                        Zaz = True
                    End If
                End If
            Catch ex As Exception
            End Try

            Select Case WalerSectionType
                Case 0
                    width = WaleSection_PlanWidth(WS(IWL), Az, Zaz)

                    ' A cap beam on a type 1 section is shifted by half the wall width. For
                    ' example, a section width of 1.0 and a wall width of 0.6 give -0.3 + 0.5 =
                    ' 0.2.
                    If IsCapBeam And WS(IWL).Type = 1 Then
                        '-----calculate offset due to wall width
                        Dim WallIndex As Integer = WP(WP_Index).SEGS(WS_Index).WallIndex
                        ' The wall width comes from the design section's wall list and is divided
                        ' by ConvDX before use.
                        Dim WallWidth As Double = P3.DesignSections(ID).MyWall(WallIndex).W / P3.GeneralInfo.ConvDX


                        width = (-WallWidth / 2) + (width / 2)

                    End If

                Case 1
                    width = HydraulicWalers(IWL).MainSection.D
                Case 2
                    width = TimberWalerSections(IWL).D
            End Select


            Return width
        End Function

        ''' <summary>
        ''' Azimuth in degrees used to orient the segment, defaulting to 90. On a type 0 support it
        ''' is 90 minus the support angle when Auto_Angle is set, otherwise 90 minus the section
        ''' Beta. UseCustomAngle then overrides either choice.
        ''' </summary>
        Public Function WaleSegment_AzAngle(ByRef WS As List(Of WaleSection), ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter)) As Double

            Dim ID As Integer
            Dim ISP As Integer
            Dim IWL As Integer
            Dim Zaz As Boolean
            Dim Az As Double = 90
            Try
                ' ID is looked up first here. If the WP lookup throws, every later step in the Try
                ' is skipped, the custom angle included, and 90 is returned.
                ID = WP(WP_Index).DS_Index
                ISP = SP_Index
                IWL = WL_Index
                If DS(ID).Supports(ISP).Type = 0 Then
                    If WS(IWL).Auto_Angle Then
                        Az = DS(ID).Supports(ISP).Angle
                        Az = 90 - Az

                        Zaz = True
                    Else
                        Az = 90 - WS(IWL).Beta
                    End If
                End If
                ' For example, a support angle of 30 gives 60, but with UseCustomAngle and
                ' CustomAngle 45 the result is 45.
                If UseCustomAngle Then
                    Az = 90 - CustomAngle
                End If

            Catch ex As Exception
            End Try

            Return Az
        End Function
        ''' <summary>
        ''' Returns a header offset width and, through the ByRef AzHeader, the header azimuth in
        ''' degrees. AzHeader is reset to 90 on every call before anything else runs.
        ''' </summary>
        Public Function WaleSegment_HeaderOffsetAndAngle(ByRef WS As List(Of WaleSection), ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef AzHeader As Double) As Double

            Dim ID As Integer
            Dim ISP As Integer
            Dim IWL As Integer
            Dim Zaz As Boolean
            Dim Az As Double = 90

            Dim width As Double
            AzHeader = 90
            Try
                ISP = SP_Index
                IWL = WL_Index
                ID = WP(WP_Index).DS_Index
                If DS(ID).Supports(ISP).Type = 0 Then
                    If WS(IWL).Auto_Angle Then
                        Az = DS(ID).Supports(ISP).Angle
                        Az = 90 - Az
                        Zaz = True
                    Else
                    End If
                End If
            Catch ex As Exception
            End Try
            ' This call is outside the Try, so an invalid section index raises here rather than
            ' being swallowed.
            width = WaleSection_PlanWidth(WS(IWL), Az, Zaz)

            ' With Auto_Angle, a single type 0 beam gives a quarter of the width and its azimuth.
            ' A single type 1 beam keeps the full width and AzHeader 90. Multiple beams keep the
            ' full width and take the azimuth for both types.
            If Zaz Then
                '   am i using two identical beams? 0.5 not 0.25
                Try
                    If WS(IWL).UseMultipleBeams = False Then
                        If WS(IWL).Type = 0 Then
                            width = width * 0.25
                            AzHeader = Az
                        End If
                        If WS(IWL).Type = 1 Then
                        End If
                    Else
                        If WS(IWL).Type = 0 Then
                            AzHeader = Az
                        End If
                        If WS(IWL).Type = 1 Then
                            AzHeader = Az
                        End If
                    End If

                Catch ex As Exception

                End Try
            Else
                ' Without Auto_Angle the offset is always a quarter of the plan width, for example
                ' 0.8 gives 0.2, and AzHeader stays 90.
                width = width * 0.25
                Az = 90
            End If

            Return width
        End Function

        ''' <summary>
        ''' Distance from the point (Xcur, Ycur) to the segment's start or end node, chosen by
        ''' UseStartPT. The nodes are taken without waler extensions. Any runtime error jumps to L0
        ''' and returns whatever Distance holds, 0 if nothing was computed yet.
        ''' </summary>
        Public Function DistanceFromPoint(ByRef Xcur As Double, ByRef Ycur As Double, ByRef UseStartPT As Boolean, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef OptUseProjectionPoint As Boolean, ByRef WS As List(Of WaleSegment)) As Double
            On Error GoTo L0

            Dim cX, cY As Double
            Dim StartEndNodes = GetStartEndNodes(NN, NV, WP, Nothing, False)
            If UseStartPT Then
                cX = StartEndNodes(0).X
                cY = StartEndNodes(0).Y
            Else
                cX = StartEndNodes(1).X
                cY = StartEndNodes(1).Y
            End If
            Dim Distance As Double
            If OptUseProjectionPoint = False Then
                Distance = Math.Sqrt((Xcur - cX) ^ 2 + (Ycur - cY) ^ 2)

            Else
                ' In projection mode the point is first dropped onto the line through the start
                ' node along the start→end direction. Note that the Y coordinate is passed before
                ' X. If the projection call returns False, Distance stays 0.
                Dim Az = Mod_Math.FindAnglefromX(StartEndNodes(0), StartEndNodes(1))

                Dim PP As New NODE(False)
                If ExtendWalerEndType = 0 And Me.ExtendWalerEndType = 0 Then
                    If Mod_Math.FindProjectionPointToLine(StartEndNodes(0).Y, StartEndNodes(0).X, Az, Xcur, Ycur, PP.X, PP.Y) Then

                        Distance = Math.Sqrt((PP.X - cX) ^ 2 + (PP.Y - cY) ^ 2)
                    End If
                Else
                    ' With a waler end extension, the distance is made negative when the
                    ' projection lies closer to the extended reference point than the unextended
                    ' node does. For example, a start node at 0 extended to -2 with a projection
                    ' at -1 gives Dist1=1 and Dist2=2, so the result is -1. A projection at +3
                    ' gives Dist1=5, so it stays +3.
                    If Mod_Math.FindProjectionPointToLine(StartEndNodes(0).Y, StartEndNodes(0).X, Az, Xcur, Ycur, PP.X, PP.Y) Then

                        Distance = Math.Sqrt((PP.X - cX) ^ 2 + (PP.Y - cY) ^ 2)
                        'if the projection is assigned to a node 
                        Dim NewReferencePts = GetStartEndNodes(NN, NV, WP, WS, True)
                        'check If we are assigning to the start point 
                        If UseStartPT Then
                            If Mod_Math.NodesMatchPlan(NewReferencePts(0), StartEndNodes(0), True) = False Then
                                Dim Dist1 = Mod_Math.Node_DistancePlan(NewReferencePts(0), PP)
                                Dim Dist2 = Mod_Math.Node_DistancePlan(NewReferencePts(0), StartEndNodes(0))
                                If Dist2 > Dist1 Then
                                    Distance *= -1

                                End If
                            End If

                        Else
                            If Mod_Math.NodesMatchPlan(NewReferencePts(1), StartEndNodes(1), True) = False Then
                                Dim Dist1 = Mod_Math.Node_DistancePlan(NewReferencePts(1), PP)
                                Dim Dist2 = Mod_Math.Node_DistancePlan(NewReferencePts(1), StartEndNodes(1))
                                If Dist2 > Dist1 Then
                                    Distance *= -1

                                End If
                            End If


                        End If

                    End If
                End If


            End If

L0:         Return Distance
        End Function

        ''' <summary>
        ''' Dimension chain along the waler including extensions. It is skipped when the segment
        ''' spans less than 30 screen pixels, which also keeps zero-length segments away from the
        ''' division by Dist in the worker overload.
        ''' </summary>
        Public Sub DrawMyDimensions(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyN As Integer, ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep)

            'draw the dimensions
            Dim StartEndNodes = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
            Dim D = Mod_Math.Node_DistancePlan(StartEndNodes(0), StartEndNodes(1))
            If D * MyG.ScaleX < 30 Then Exit Sub
            DrawMyDimensions(g, MyG, Xo, Yo, MyN, MyIndex, StartEndNodes(0), StartEndNodes(1), P3, True)


        End Sub

        ''' <summary>
        ''' Draws consecutive dimension lines between the bracing positions along NNN1→NNN2. L
        ''' starts with 0, gets the positions filled in, then gets the total length Dist appended,
        ''' so the chain always runs from NNN1 to NNN2.
        ''' </summary>
        Public Sub DrawMyDimensions(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyN As Integer, ByRef MyIndex As Integer, ByRef NNN1 As NODE, ByRef NNN2 As NODE, ByRef P3 As Project3D_Deep, ByVal OptConsiderWalerExt As Boolean)
            Dim L() As Double = New Double() {0}
            Dim Types() As Integer = New Integer() {2}
            Dim Locations() As Integer = New Integer() {0}
            Dim Sx As Integer = 2

            Dim SXX1 As Double = NNN1.X
            Dim SXX2 As Double = NNN2.X
            Dim SYY1 As Double = NNN1.Y
            Dim SYY2 As Double = NNN2.Y

            Dim Dist As Double
            Dist = Math.Sqrt((SXX2 - SXX1) ^ 2 + (SYY2 - SYY1) ^ 2)


            Dim SINDEX() As Integer = New Integer() {0}

            PositionAllAStrutAnchorWalerExtendedArrays(P3, MyN, L, Types, Locations, MyIndex, SINDEX, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt, Dist)
            ' Only L is used after this point. Types, Locations and SINDEX are grown in step so
            ' that the parallel arrays keep the same length.
            Sx = L.GetUpperBound(0) + 1
            ReDim Preserve L(Sx)
            ReDim Preserve Types(Sx)
            ReDim Preserve Locations(Sx)
            ReDim Preserve SINDEX(Sx)


            L(Sx) = Dist
            Types(Sx) = 2

            ' Sorting then removing duplicates means coincident supports, or a support sitting at
            ' an end, yield no zero-length dimension.
            Array_Sort(L, False)
            Array_removeDuplicate(L)
            Sx = L.GetUpperBound(0)

            Dim xb0, yb0, XB1, yb1 As Double
            Dim SSXX1, SSYY1 As Double
            SSXX1 = SXX1
            SSYY1 = SYY1
            xb0 = Xo + (SSXX1 - MyG.Xmin) * MyG.ScaleX
            yb0 = Yo + (MyG.Ymax - SSYY1) * MyG.ScaleY
            Dim TXT As String

            Dim Dy As Double = 5
            ' Dimension offset is 5 for the mm system and 1.5 for unit systems ranked above it,
            ' scaled by -ScaleX to screen size.
            If P3.GeneralInfo.UnitSystem > eUnitSystem.mm Then Dy = 1.5
            Dy = Dy * -MyG.ScaleX
            For i As Integer = 1 To Sx

                ' Each position L(i) is turned into a point by linear interpolation along the
                ' segment. The label is the gap to the previous position rounded to 3 decimals, so
                ' L = {0, 2.5, 6} gives labels 2.5 and 3.5 followed by UnitL.
                SSXX1 = SXX1 + (L(i) * (SXX2 - SXX1)) / Dist
                SSYY1 = SYY1 + (L(i) * (SYY2 - SYY1)) / Dist
                XB1 = Xo + (SSXX1 - MyG.Xmin) * MyG.ScaleX
                yb1 = Yo + (MyG.Ymax - SSYY1) * MyG.ScaleY
                TXT = CStr(Math.Round(L(i) - L(i - 1), 3))
                TXT += P3.GeneralInfo.UnitL
                MODgraphs.DrawDimension(g, xb0, yb0, XB1, yb1, 10, Dy, TXT, Color.Red, MyFontMedium)
                xb0 = XB1
                yb0 = yb1
            Next
        End Sub

        ''' <summary>
        ''' Returns the same sorted, de-duplicated position list that DrawMyDimensions draws, always
        ''' beginning with 0 and ending with the segment length. For example, {0, 2.5, 6}. This
        ''' segment's index is found by matching its Tag in P3.WaleSegments.
        ''' </summary>
        Public Function ReturnBracingLengthsAlongWaler(ByRef MyN As Integer, ByRef P3 As Project3D_Deep, ByRef OptConsiderWalerExtensions As Boolean) As Double()
            Dim StartEndNodes = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExtensions)

            Dim L() As Double = New Double() {0}
            Dim Types() As Integer = New Integer() {2}
            Dim Locations() As Integer = New Integer() {0}
            Dim Sx As Integer = 2

            Dim SXX1 As Double = StartEndNodes(0).X
            Dim SXX2 As Double = StartEndNodes(1).X
            Dim SYY1 As Double = StartEndNodes(0).Y
            Dim SYY2 As Double = StartEndNodes(1).Y
            Dim Dist As Double
            Dist = Math.Sqrt((SXX2 - SXX1) ^ 2 + (SYY2 - SYY1) ^ 2)
            Dim XD = ReturnIndexFromTag(P3.WaleSegments, Tag)
            Dim SINDEX() As Integer = New Integer() {0}

            PositionAllAStrutAnchorWalerExtendedArrays(P3, MyN, L, Types, Locations, XD, SINDEX, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExtensions, Dist)

            Sx = L.GetUpperBound(0) + 1
            ReDim Preserve L(Sx)
            ReDim Preserve Types(Sx)
            ReDim Preserve Locations(Sx)
            ReDim Preserve SINDEX(Sx)
            L(Sx) = Dist
            Types(Sx) = 2

            Array_Sort(L, False)
            Array_removeDuplicate(L)
            Sx = L.GetUpperBound(0)


            Return L

        End Function
        ''' <summary>
        ''' Picks the ratio type from the display flags. They are tested in order, so shear beats
        ''' moment and moment beats combined. With no flag set, the combined ratio (0) is used.
        ''' </summary>
        Public Sub DrawStressCheck(ByRef g As Graphics, ByRef MyN As Integer, ByRef WSEC As List(Of WaleSection), ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef Xo As Double, ByRef Yo As Double, ByRef NV As List(Of NODE_VAR), ByRef HWSEC As List(Of HydraulicWale), ByRef P3 As Project3D_Deep)
            Dim TYP As Integer

            If Show_Ratio_Combined Then TYP = 0
            If Show_Ratio_Moment Then TYP = 1
            If Show_Ratio_Shear Then TYP = 2

            DrawStressCheck(g, MyN, WSEC, WP, NN, MyG, MyI, Xo, Yo, NV, TYP, HWSEC, P3)

        End Sub
        ''' <summary>
        ''' Resolves the segment end nodes, as clones, from the wall perimeter segment when WP_Index
        ''' is set, otherwise from nodes N1 and N2. When UseWallSegment is True or a lookup fails,
        ''' NN1 and NN2 stay as new default nodes.
        ''' </summary>
        Public Sub DrawStressCheck(ByRef g As Graphics, ByRef MyN As Integer, ByRef WSEC As List(Of WaleSection), ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef Xo As Double, ByRef Yo As Double, ByRef NV As List(Of NODE_VAR), ByRef TYP As Integer, ByRef HWSEC As List(Of HydraulicWale), ByRef P3 As Project3D_Deep)

            Dim SLD As New SolidBrush(Color.Red)
            Dim Az As Double
            Dim I1, I2 As Integer
            Dim NN1 As New NODE(False)
            Dim NN2 As New NODE(False)
            Az = 90
            I1 = WL_Index
            I2 = SP_Index

            If UseWallSegment = False Then
                Try

                    If WP_Index >= 0 Then
                        Dim WPI = WP_Index
                        Dim SEGI = WS_Index
                        NN1 = NN(WP(WPI).SEGS(SEGI).N1).Clone(False)
                        NN2 = NN(WP(WPI).SEGS(SEGI).N2).Clone(False)
                    Else
                        NN1 = NN(N1).Clone(False)
                        NN2 = NN(N2).Clone(False)
                    End If

                Catch ex As Exception
                End Try
            End If

            ' WL_Index is passed as the section index, so the band width comes from this segment's
            ' wale section.
            DrawStressGradient(g, MyN, MyWaler, WSEC, Xo, Yo, NN1, NN2, MyG, TYP, HWSEC, I1, P3)
            SLD.Dispose()

        End Sub

        ''' <summary>
        ''' Fills one coloured quadrilateral per gap between consecutive result stations of tempWL.
        ''' Each one spans the waler axis and a parallel line offset by the plan width, coloured by
        ''' the ratio at the later station.
        ''' </summary>
        Public Sub DrawStressGradient(ByRef g As Graphics, ByRef MyN As Integer, ByRef tempWL As WalerBeamResults, ByRef WSEC As List(Of WaleSection), ByRef Xo As Integer, ByRef Yo As Integer, ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef MyG As GraphSetting, ByRef TYP As Integer, ByRef HWSEC As List(Of HydraulicWale), ByVal indxSEC As Integer, ByRef P3 As Project3D_Deep)

            Dim MyW As Double
            Dim Stress As Double
            Dim i As Integer
            Dim SLD As New SolidBrush(Color.Red)

            MyW = Return_MyPlanWidth(WSEC, HWSEC, indxSEC, P3)

            ' Adding pi/2 turns the segment direction into its normal. The world offset applied
            ' below is (dX, -dY), a vector of length MyW perpendicular to the NN1–NN2 line.
            Dim Az = FindAnglefromX(NN2.X, NN2.Y, NN1.X, NN1.Y)
            Az += Math.PI / 2
            Dim X01, Y01, X02, Y02, X11, Y11, X12, Y12 As Integer
            Dim dX, dY As Double
            dX = -MyW * Math.Cos(Az)
            dY = (MyW) * Math.Sin(Az)
            Dim Path1 As New Drawing2D.GraphicsPath
            i = 0
            ' Station 0 only seeds the first edge. Colours are read for stations 1 to the last,
            ' matching the ratio arrays indexed by i.
            X01 = Xo + (tempWL.x(i) - MyG.Xmin) * MyG.ScaleX
            Y01 = Yo + (MyG.Ymax - tempWL.y(i)) * MyG.ScaleY
            X02 = Xo + (tempWL.x(i) + dX - MyG.Xmin) * MyG.ScaleX
            Y02 = Yo + (MyG.Ymax + dY - tempWL.y(i)) * MyG.ScaleY
            For i = 1 To tempWL.x.GetUpperBound(0)
                X11 = Xo + (tempWL.x(i) - MyG.Xmin) * MyG.ScaleX
                Y11 = Yo + (MyG.Ymax - tempWL.y(i)) * MyG.ScaleY
                X12 = Xo + (tempWL.x(i) + dX - MyG.Xmin) * MyG.ScaleX
                Y12 = Yo + (MyG.Ymax + dY - tempWL.y(i)) * MyG.ScaleY
                SLD.Color = ReturnStressColor(TYP, i, MyN)

                ' The path is reset and reused for each quadrilateral, and disposed once after the
                ' loop.
                Path1.Reset()
                Path1.AddLine(X01, Y01, X02, Y02)
                Path1.AddLine(X02, Y02, X12, Y12)
                Path1.AddLine(X12, Y12, X11, Y11)
                Path1.CloseFigure()
                g.FillPath(SLD, Path1)
                X01 = X11
                Y01 = Y11
                X02 = X12
                Y02 = Y12

            Next
            SLD.Dispose()
            Path1.Dispose()
            If Show_MinMax Then

                ' Finds the largest ratio over stations 1 onward. CC starts at 0, so if no ratio
                ' is positive IC stays -1 and no label is drawn. On ties the first station wins.
                Dim IC As Integer = -1
                Dim CC As Double
                Dim DD As Double


                For i = 1 To tempWL.x.GetUpperBound(0)
                    DD = ReturnStressCheck(TYP, i, MyN)
                    If DD > CC Then
                        IC = i
                        CC = DD
                    End If
                Next
                If IC < 0 Then
                Else
                    i = IC
                    ' The label is placed at the outer, offset edge of the band at the peak
                    ' station.
                    X11 = CInt(Xo + (tempWL.x(i) + dX - MyG.Xmin) * MyG.ScaleX)
                    Y11 = CInt(Yo + (MyG.Ymax + dY - tempWL.y(i)) * MyG.ScaleY)
                    Dim txt As String = ""
                    Select Case TYP
                        Case 0
                            txt = "RAT= "
                        Case 1
                            txt = "RATM="
                        Case 2
                            txt = "RATV="

                    End Select
                    txt += CStr(Math.Round(CC, 3))
                    g.DrawString(txt, MyFontMedium, Brushes.Black, X11, Y11)

                End If
            End If


        End Sub

        ''' <summary>
        ''' Maps a station's ratio to a colour through interpolatedColor, falling back to red if
        ''' anything throws.
        ''' </summary>
        Public Function ReturnStressColor(ByRef TYP As Integer, ByRef i As Integer, ByRef MyN As Integer) As Color
            Dim cl As Color = Color.Red
            Try

                Dim cc As Double
                cc = ReturnStressCheck(TYP, i, MyN)
                cl = interpolatedColor(cc)
            Catch ex As Exception
                cl = Color.Red
            End Try
            Return cl
        End Function
        ''' <summary>
        ''' Reads the combined, moment or shear ratio at station i for stage MyN. MyN is clamped to
        ''' the last stored stage, so MyN 5 with RES upper bound 3 uses stage 3. A NaN or any
        ''' exception gives 100. A TYP outside 0 to 2 gives 0.
        ''' </summary>
        Public Function ReturnStressCheck(ByRef TYP As Integer, ByRef i As Integer, ByRef MyN As Integer) As Double
            Dim cc As Double
            Try


                Dim M As Integer = MyN
                If M > MyWaler.RES.GetUpperBound(0) Then
                    M = MyWaler.RES.GetUpperBound(0)
                End If
                Select Case TYP
                    Case 0
                        cc = MyWaler.RES(M).StressCheck(i)
                    Case 1
                        cc = MyWaler.RES(M).StressCheckM(i)
                    Case 2
                        cc = MyWaler.RES(M).StressCheckV(i)
                End Select
                If Double.IsNaN(cc) Then
                    cc = 100


                End If


            Catch ex As Exception
                cc = 100
            End Try
            Return cc
        End Function
        ''' <summary>
        ''' Plan width by section family. A negative index or an unhandled WalerSectionType returns
        ''' 0. Timber depth is multiplied by ConvDX.
        ''' </summary>
        Public Function Return_MyPlanWidth(ByRef WLS As List(Of WaleSection), ByRef HWLS As List(Of HydraulicWale), ByRef IndxSec As Integer, ByRef P3 As Project3D_Deep, Optional ByVal AdjustForCap As Boolean = True) As Double

            If IndxSec < 0 Then Return 0
            Select Case Me.WalerSectionType
                Case 1
                    Return Return_MyPlanWidthBase(HWLS(IndxSec), P3.GeneralInfo)
                Case 0
                    Dim MyW As Double
                    MyW = Return_MyPlanWidthBase(WLS(IndxSec), P3.GeneralInfo)

                    ' For a cap beam on a type 1 section the width is halved, then half the staged
                    ' wall width is subtracted. For example, 1.2 and a wall of 0.6 give 0.6 - 0.3
                    ' = 0.3. If the wall lookup throws, the halved 0.6 is kept.
                    If WLS(IndxSec).Type = 1 And AdjustForCap Then
                        If Me.IsCapBeam Then
                            'cap make the w = half of the full width 

                            MyW *= 0.5
                            Try
                                Dim IndexDs = P3.WallPerimeters(WP_Index).SEGS(WS_Index).DSindex
                                Dim WallIndex = P3.WallPerimeters(WP_Index).SEGS(WS_Index).WallIndex
                                MyW = (-0.5 * P3.DesignSections(IndexDs).Staging(WallIndex).MyWall.W) + MyW
                            Catch ex As Exception
                                'whatever this is we skip
                            End Try


                        End If

                    End If
                    Return MyW
                Case 2
                    Return P3.TimberWalerSections(IndxSec).D * P3.GeneralInfo.ConvDX
            End Select


        End Function

        ''' <summary>
        ''' Gives the same result as Return_MyPlanWidth called with AdjustForCap False: the base
        ''' width with no cap-beam halving or wall shift.
        ''' </summary>
        Public Function Return_MyPlanWidthNoCapEffect(ByRef WLS As List(Of WaleSection), ByRef HWLS As List(Of HydraulicWale), ByRef IndxSec As Integer, ByRef P3 As Project3D_Deep) As Double

            If IndxSec < 0 Then Return 0
            Select Case Me.WalerSectionType
                Case 1
                    Return Return_MyPlanWidthBase(HWLS(IndxSec), P3.GeneralInfo)
                Case 0
                    Dim MyW As Double
                    MyW = Return_MyPlanWidthBase(WLS(IndxSec), P3.GeneralInfo)

                    Return MyW
                Case 2
                    Return P3.TimberWalerSections(IndxSec).D * P3.GeneralInfo.ConvDX
            End Select


        End Function
        ''' <summary>
        ''' Type 0 sections use the beam BM with azimuth 90 minus Beta. Every other type uses the SL
        ''' overload, which takes no angle.
        ''' </summary>
        Public Function Return_MyPlanWidthBase(ByRef W As WaleSection, ByRef MyI As ProjectInformation) As Double
            Dim AzSlope = 90 - W.Beta
            If W.Type = 0 Then
                Return Return_MyPlanWidthBase(W.BM, AzSlope, MyI)
            Else
                Return Return_MyPlanWidthBase(W.SL, MyI)
            End If
        End Function
        ''' <summary>
        ''' Hydraulic walers always use their main section at a fixed azimuth of 90.
        ''' </summary>
        Public Function Return_MyPlanWidthBase(ByRef W As HydraulicWale, ByRef MyI As ProjectInformation) As Double
            Dim Azslope As Double = 90
            Return Return_MyPlanWidthBase(W.MainSection, Azslope, MyI)
        End Function

    End Class
End Module

End Namespace
