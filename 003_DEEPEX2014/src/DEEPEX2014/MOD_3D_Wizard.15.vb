' Builds the plan outline of a chain of equal circles whose centres sit DistanceBetweenPerimeters
' apart along X, each cut by two vertical lines, from values read off the wizard form.
' GenerateCaterpillarPerimeter places the ring centres symmetrically about the origin. It asks
' CreateCircleCaterpilar for the lower and upper arc of each interior ring and the end-cap helpers
' for the outermost rings, then splices all arc lists into one closed loop. The loop is flattened
' into a Dpoint array, dropping consecutive duplicates and recording each list's start and end
' index, so that index pairs at the joints can be pushed to WallPointsBottom and WallPointstop.
' The points are then rotated about the origin and moved to the form's X/Y.
' GetCaterpilarRightDifferentDimention builds the right end cap when that ring has its own radius.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Imports DEEPEX2014.ModMain
Imports System.Xml.Serialization
Imports System.Drawing.Drawing2D
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Clipper2Lib
Imports Netdxf
Imports MigraDoc.DocumentObjectModel
Imports DeepEx
Namespace DEEPEX2014
Partial Module MOD_3D_Wizard

    Partial Public Class WizardDeepEX3D
        Public Shared Function GenerateCaterpillarPerimeter(ByRef P3 As Project3D_Deep, ByRef FRM As FRM_3D_Wiz_Caterpilar_SOE,
                                                            ByRef WallPointsBottom As List(Of Point), ByRef WallPointstop As List(Of Point)) As Dpoint()
            ' Option Strict Off lets the selected item and the text boxes below convert
            ' implicitly, and text that is not a number raises InvalidCastException here. At least
            ' one opening is needed: with zero the loop adds nothing and the later indexing of
            ' OpenninglastPoint fails.
            Dim numberOfOpenings As Integer = FRM.CBX_Openings.SelectedItem
            Dim Ring_Radius As Double = FRM.TXT_R.Text
            Dim DistanceBetweenPerimeters As Double = FRM.TXT_Sk.Text
            Dim KingPanelwidth As Double = FRM.TXT_wK.Text


            ' When the king wall type index is 1, the panel width comes from TXT_dK instead of
            ' TXT_wK.
            If FRM.CBX_WALLTYPE_KING.SelectedIndex = 1 Then
                KingPanelwidth = FRM.TXT_dK.Text
            End If
            Dim leftShape As Integer = FRM.CBX_LeftOpeningShape.SelectedIndex
            Dim RightShape As Integer = FRM.CBX_RightOpeningShape.SelectedIndex
            Dim leftOffset As Double = FRM.TXT_oLK.Text
            Dim RightOffset As Double = FRM.TXT_oRK.Text
            Dim RightLevelerWidth As Double = FRM.TXT_LeR.Text
            Dim leftLevelerWidth As Double = FRM.TXT_Lel.Text
            Dim rightLevelerOffset As Double = FRM.TXT_wR1.Text
            Dim leftLEvelerOffset As Double = FRM.TXT_wL1.Text
            Dim RingPanelWidth As Double = FRM.TXT_ringPanelWidth.Text

            Dim EquallyAdjust As Boolean = FRM.CHK_EquallyAdjust.Checked
            ' Holds the start and end index in newP of each spliced arc list, in splice order.
            Dim OpenninglastPoint As New List(Of Integer)
            ' p is reused for every pair pushed below, and its X and Y carry newP indices, not
            ' coordinates.
            Dim p As New Point
            Dim j As Integer = 0
            Dim Points3D_backRight As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim Points3D_back As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim WallPoints3D As New List(Of MOD_RC_Slab.Node3D)
            Dim origin As New MOD_RC_Slab.Node3D
            origin.X = 0
            origin.Y = 0
            Dim CatCenter_left As New MOD_RC_Slab.Node3D
            Dim Points3D As New List(Of List(Of MOD_RC_Slab.Node3D))
            CatCenter_left = origin
            Dim LeftPoint1 As New MOD_RC_Slab.Node3D
            Dim leftPoint2 As New MOD_RC_Slab.Node3D
            Dim arc_points As New List(Of MOD_RC_Slab.Node3D)
            Dim Points3D_right As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim Points3D_left As New List(Of List(Of MOD_RC_Slab.Node3D))

            ' Each ring is cut by vertical lines at its centre X ± WidthOFWall, so the cut lines
            ' of neighbouring rings stand Sk - 2*WidthOFWall = KingPanelwidth apart. With Sk = 8
            ' and KingPanelwidth = 2 it is 3.
            Dim WidthOFWall As Double = DistanceBetweenPerimeters / 2 - KingPanelwidth / 2
            ' This is the Y at which the ring meets its cut lines. With Ring_Radius = 5 and
            ' WidthOFWall = 3 it is 4, and a WidthOFWall larger than Ring_Radius gives NaN.
            Dim KingPanelLength As Double = Math.Sqrt(Ring_Radius ^ 2 - WidthOFWall ^ 2)
            Dim indexeL As New List(Of Integer)
            Dim indexeR As New List(Of Integer)
            ' -1 means the right ring uses Ring_Radius, and only a count of two openings can set a
            ' separate right radius.
            Dim Ring_RadiusR As Double = -1
            If numberOfOpenings = 2 Then
                If FRM.CHK_RightRingDifferent.Checked = True Then
                    Ring_RadiusR = FRM.TXT_Rr.Text
                End If
            End If

            ' Each pass restarts from a clone of the origin before shifting, so centres never
            ' accumulate across passes. The last two passes build the end caps, and every other
            ' pass adds one lower and one upper arc.
            For i As Integer = 0 To numberOfOpenings - 1
                Dim index As Integer = i + 1
                CatCenter_left = origin.Clone


                ' For an odd count, opening 0 sits at the origin and later ones alternate outward,
                ' odd i to the left and even i to the right. With Sk = 8: i=1 at -8, i=2 at +8,
                ' i=3 at -16, i=4 at +16.
                If numberOfOpenings Mod 2 = 1 Then
                    If i > 0 Then
                        Dim R_number As Integer = Math.Floor((i + 1) / 2)
                        If i Mod 2 = 0 Then
                            CatCenter_left.X += DistanceBetweenPerimeters * R_number
                            ' Points3D_left/right get one entry per non-cap pass in loop order,
                            ' and the caps are always the last two passes, so a list position
                            ' equals i and the index lists can store i directly.
                            If i = numberOfOpenings - 1 Or i = numberOfOpenings - 2 Then

                            Else
                                indexeR.Add(i)
                            End If

                        Else
                            CatCenter_left.X -= DistanceBetweenPerimeters * R_number
                            If i = numberOfOpenings - 1 Or i = numberOfOpenings - 2 Then

                            Else
                                indexeL.Add(i)

                            End If
                        End If

                        ' For an odd count, pass n-2 is the outermost left ring and pass n-1 the
                        ' outermost right one, so these become the end caps. The clones handed
                        ' over carry whatever the previous pass left in LeftPoint1 and leftPoint2.
                        If i = numberOfOpenings - 2 Then
                            ' left back
                            Dim LeftPoint11 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                            Dim LeftPoint22 As MOD_RC_Slab.Node3D = leftPoint2.Clone

                            Points3D_back = GetCaterpilarleft(leftShape, LeftPoint11, LeftPoint22, Ring_Radius, CatCenter_left, leftOffset, KingPanelLength, WidthOFWall, RingPanelWidth, leftLevelerWidth, leftLEvelerOffset, EquallyAdjust)
                        ElseIf i = numberOfOpenings - 1 Then
                            Dim LeftPoint22 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                            Dim LeftPoint11 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                            Points3D_backRight = GetCaterpilarRight(RightShape, LeftPoint22, LeftPoint11, Ring_Radius, CatCenter_left, RightOffset, KingPanelLength, WidthOFWall, RingPanelWidth, RightLevelerWidth, rightLevelerOffset, EquallyAdjust)
                        Else
                            ' The lower arc is requested from (cx+w, -L) to (cx-w, -L), travelling
                            ' left, and is stored in Points3D_left.
                            LeftPoint1.Y = -KingPanelLength
                            leftPoint2.Y = -KingPanelLength
                            LeftPoint1.X = CatCenter_left.X + WidthOFWall
                            leftPoint2.X = CatCenter_left.X - WidthOFWall
                            Dim LeftPoint11 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                            Dim LeftPoint22 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                            arc_points = CreateCircleCaterpilar(CatCenter_left, Ring_Radius, LeftPoint11, LeftPoint22, RingPanelWidth, EquallyAdjust)
                            Points3D_left.Add(arc_points)

                            ' The upper arc is requested from (cx-w, L) to (cx+w, L), travelling
                            ' right, and is stored in Points3D_right.
                            LeftPoint1.Y = KingPanelLength
                            leftPoint2.Y = KingPanelLength
                            LeftPoint1.X = CatCenter_left.X - WidthOFWall
                            leftPoint2.X = CatCenter_left.X + WidthOFWall
                            LeftPoint22 = LeftPoint1.Clone
                            LeftPoint11 = leftPoint2.Clone
                            arc_points = CreateCircleCaterpilar(CatCenter_left, Ring_Radius, LeftPoint22, LeftPoint11, RingPanelWidth, EquallyAdjust)
                            Points3D_right.Add(arc_points)

                        End If
                    Else
                        ' The centre ring gets the same two arcs as an interior ring but with
                        ' KingPanelwidth as arc width instead of RingPanelWidth, and it is always
                        ' registered in indexeL as 0.
                        LeftPoint1.Y = -KingPanelLength
                        leftPoint2.Y = -KingPanelLength
                        LeftPoint1.X = CatCenter_left.X + WidthOFWall
                        leftPoint2.X = CatCenter_left.X - WidthOFWall
                        Dim LeftPoint11 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                        Dim LeftPoint22 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                        arc_points = CreateCircleCaterpilar(CatCenter_left, Ring_Radius, LeftPoint11, LeftPoint22, KingPanelwidth, EquallyAdjust)
                        Points3D_left.Add(arc_points)
                        LeftPoint1.Y = KingPanelLength
                        leftPoint2.Y = KingPanelLength
                        LeftPoint1.X = CatCenter_left.X - WidthOFWall
                        leftPoint2.X = CatCenter_left.X + WidthOFWall
                        LeftPoint22 = LeftPoint1.Clone
                        LeftPoint11 = leftPoint2.Clone
                        arc_points = CreateCircleCaterpilar(CatCenter_left, Ring_Radius, LeftPoint22, LeftPoint11, KingPanelwidth, EquallyAdjust)
                        Points3D_right.Add(arc_points)
                        indexeL.Add(0)
                    End If
                Else
                    'number open is even
                    Dim R_number As Integer = Math.Floor((i + 2) / 2)
                    ' For an even count no ring sits on the origin: centres go to ±(Sk*R_number -
                    ' Sk/2), even i right and odd i left. With Sk = 8: i=0 at +4, i=1 at -4, i=2
                    ' at +12, i=3 at -12.
                    If i Mod 2 = 0 Then
                        CatCenter_left.X += (DistanceBetweenPerimeters * R_number - DistanceBetweenPerimeters / 2)
                        If i = numberOfOpenings - 1 Or i = numberOfOpenings - 2 Then

                        Else
                            indexeR.Add(i)
                        End If

                    Else
                        CatCenter_left.X -= (DistanceBetweenPerimeters * R_number - DistanceBetweenPerimeters / 2)
                        If i = numberOfOpenings - 1 Or i = numberOfOpenings - 2 Then

                        Else
                            indexeL.Add(i)

                        End If
                    End If
                    ' Here pass n-2 is the outermost right ring and pass n-1 the outermost left,
                    ' the reverse of the odd case, and the caps use KingPanelwidth as arc width.
                    If i = numberOfOpenings - 2 Then
                        If Ring_RadiusR <> -1 Then
                            ' This is the x distance from the king panel ends to the centre of a
                            ' ring of radius Ring_RadiusR that passes through those ends at y =
                            ' ±KingPanelLength. With Ring_RadiusR = 5 and KingPanelLength = 3 it
                            ' is 4. It is an offset from the panel ends, not from CatCenter_left.
                            Dim dz As Double = Math.Sqrt((Ring_RadiusR * Ring_RadiusR) - (KingPanelLength * KingPanelLength))
                            Dim LeftPoint11 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                            Dim LeftPoint22 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                            ' The right ring radius is passed as the right end radius.
                            Dim R2 As Double = Ring_RadiusR
                            ' Moving dz right of the left cut line x = cx - w puts the panel ends
                            ' (cx - w, ±L) on a circle of radius Ring_RadiusR. With cx = 4,
                            ' WidthOFWall = 3 and dz = 4, newCenter.X = 5.
                            Dim newCenter As New MOD_RC_Slab.Node3D(CatCenter_left.X - WidthOFWall + dz, CatCenter_left.Y, CatCenter_left.Z)
                            Points3D_backRight = GetCaterpilarRightDifferentDimention(RightShape, LeftPoint11, LeftPoint22, R2, CatCenter_left, RightOffset, KingPanelLength, WidthOFWall, KingPanelwidth, RightLevelerWidth, rightLevelerOffset, EquallyAdjust, newCenter)
                        Else
                            ' right back
                            Dim LeftPoint11 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                            Dim LeftPoint22 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                            Points3D_backRight = GetCaterpilarRight(RightShape, LeftPoint11, LeftPoint22, Ring_Radius, CatCenter_left, RightOffset, KingPanelLength, WidthOFWall, KingPanelwidth, RightLevelerWidth, rightLevelerOffset, EquallyAdjust)

                        End If

                    ElseIf i = numberOfOpenings - 1 Then
                        ' The left end keeps Ring_Radius whether or not the right radius differs,
                        ' so both branches make the same call.
                        If Ring_RadiusR <> -1 Then
                            Dim LeftPoint22 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                            Dim LeftPoint11 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                            Points3D_back = GetCaterpilarleft(leftShape, LeftPoint22, LeftPoint11, Ring_Radius, CatCenter_left, leftOffset, KingPanelLength, WidthOFWall, KingPanelwidth, leftLevelerWidth, leftLEvelerOffset, EquallyAdjust)
                        Else
                            ' left back
                            Dim LeftPoint22 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                            Dim LeftPoint11 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                            Points3D_back = GetCaterpilarleft(leftShape, LeftPoint22, LeftPoint11, Ring_Radius, CatCenter_left, leftOffset, KingPanelLength, WidthOFWall, KingPanelwidth, leftLevelerWidth, leftLEvelerOffset, EquallyAdjust)
                        End If

                    Else
                        ' Interior rings for an even count get the same arcs and travel directions
                        ' as the odd case, with KingPanelwidth as arc width.
                        LeftPoint1.Y = -KingPanelLength
                        leftPoint2.Y = -KingPanelLength
                        LeftPoint1.X = CatCenter_left.X - WidthOFWall
                        leftPoint2.X = CatCenter_left.X + WidthOFWall
                        Dim LeftPoint11 As MOD_RC_Slab.Node3D = leftPoint2.Clone
                        Dim LeftPoint22 As MOD_RC_Slab.Node3D = LeftPoint1.Clone
                        arc_points = CreateCircleCaterpilar(CatCenter_left, Ring_Radius, LeftPoint11, LeftPoint22, KingPanelwidth, EquallyAdjust)

                        Points3D_left.Add(arc_points)

                        LeftPoint1.Y = KingPanelLength
                        leftPoint2.Y = KingPanelLength
                        LeftPoint1.X = CatCenter_left.X + WidthOFWall
                        leftPoint2.X = CatCenter_left.X - WidthOFWall
                        LeftPoint11 = leftPoint2.Clone
                        LeftPoint22 = LeftPoint1.Clone
                        arc_points = CreateCircleCaterpilar(CatCenter_left, Ring_Radius, LeftPoint11, LeftPoint22, KingPanelwidth, EquallyAdjust)
                        Points3D_right.Add(arc_points)

                    End If
                End If

            Next

            '------------------------order  points --------------------------

            ' added left points
            For i As Integer = 0 To indexeL.Count - 1
                ' The loop is spliced as follows: lower arcs of the left-side rings from the
                ' centre outward, then the left cap, then their upper arcs back inward, then the
                ' upper arcs of the right-side rings outward, then the right cap, then their lower
                ' arcs back inward. For five openings indexeL = [0, 1] and indexeR = [2].
                Points3D.Add(Points3D_left(indexeL(i)))
            Next

            ' added back points
            For i As Integer = 0 To Points3D_back.Count - 1
                Points3D.Add(Points3D_back(i))
            Next
            ' added right points


            For i As Integer = 0 To indexeL.Count - 1
                ' Reversed so the upper arcs run from the outermost left ring back toward the
                ' centre.
                Points3D.Add(Points3D_right(indexeL(indexeL.Count - 1 - i)))
            Next

            For i As Integer = 0 To indexeR.Count - 1
                Points3D.Add(Points3D_right(indexeR(i)))
            Next
            ' another Right

            For i As Integer = 0 To Points3D_backRight.Count - 1
                Points3D.Add(Points3D_backRight(i))
            Next

            For i As Integer = 0 To indexeR.Count - 1
                ' Reversed so the loop returns toward the centre ring and closes at the first
                ' lower arc.
                Points3D.Add(Points3D_left(indexeR(indexeR.Count - 1 - i)))
            Next


            '------------------------------------------------------create building slabs -------------------------
            Dim newP As New List(Of Dpoint)
            ' The form angle is passed through RAD before the rotation below, and TXT_X/TXT_Y give
            ' the final position of the origin.
            Dim anglec As Double = FRM.TextBox1.Text
            anglec = RAD(anglec)
            Dim centerX As Double = FRM.TXT_X.Text
            Dim centerY As Double = FRM.TXT_Y.Text

            ' Two entries are added per arc list: the index in newP where its first new point
            ' lands, and afterwards the index of the last point so far. A point equal in X and Y
            ' to the previously added one is skipped, so an endpoint shared by consecutive lists
            ' appears once, and Z is dropped.
            For Each arc_points2 As List(Of MOD_RC_Slab.Node3D) In Points3D
                OpenninglastPoint.Add(newP.Count)
                For Each pt0 As MOD_RC_Slab.Node3D In arc_points2
                    Dim p01 As New Dpoint
                    p01.X = pt0.X
                    p01.Y = pt0.Y
                    If newP.Count > 0 Then
                        If newP(newP.Count - 1).X <> p01.X Or newP(newP.Count - 1).Y <> p01.Y Then
                            newP.Add(p01)
                        End If
                    Else
                        newP.Add(p01)
                    End If
                Next
                ' If every point of a list was a duplicate, its end index is smaller than its
                ' start.
                OpenninglastPoint.Add(newP.Count - 1)
            Next

            ' / binds before Mod, so this is (Count/4) Mod 2 on a Double, and j is 0 only when the
            ' number of arc lists is a multiple of four. Count = 8 gives 2 Mod 2 = 0, while Count
            ' = 10 gives 2.5 Mod 2 = 0.5, so j = 1.
            If OpenninglastPoint.Count / 4 Mod 2 = 0 Then
                j = 0
            Else
                j = 1
            End If
            Dim pointOffset As Integer = 0
            Dim count8 As Integer = 0
            If OpenninglastPoint.Count / 4 Mod 2 = 0 Then
                j = 0
            Else
                j = 1
            End If

            ' count8 shifts the index windows below by two only when exactly one end uses shape 0
            ' and j has the matching value; otherwise it stays 0.
            If leftShape = 0 And RightShape <> 0 And j = 0 Then
                count8 -= 2
            End If
            If leftShape <> 0 And RightShape = 0 And j = 1 Then
                count8 += 2
            End If
            ' The body advances i itself, so each pass consumes two values and pushes one pair of
            ' newP indices, with the bound fixed at loop start. With Count = 8, j = 0 and count8 =
            ' 0 it runs once, pushing (OpenninglastPoint(2), OpenninglastPoint(1)): the start of
            ' list 1 and the end of list 0, the two sides of their joint.
            For i As Integer = j To OpenninglastPoint.Count / 4 - 1 + count8
                p.X = OpenninglastPoint(OpenninglastPoint.Count / 4 - (i) + count8) + pointOffset
                i += 1
                p.Y = OpenninglastPoint(OpenninglastPoint.Count / 4 - (i) + count8) + pointOffset
                WallPointsBottom.Add(p)
            Next

            ' This is the wrap-around joint, pairing the start of the first list with the end of
            ' the last: (OpenninglastPoint(0), OpenninglastPoint(7)) for Count = 8.
            p.X = OpenninglastPoint(0) + pointOffset
            p.Y = OpenninglastPoint(OpenninglastPoint.Count - 1) + pointOffset
            WallPointsBottom.Add(p)

            ' Further bottom joints are walked backward from the end of OpenninglastPoint, and
            ' with Count = 8 the range 1 to 0 is empty.
            For i As Integer = 1 To OpenninglastPoint.Count / 4 - 2 - count8
                p.X = OpenninglastPoint(OpenninglastPoint.Count - 1 - (i)) + pointOffset
                i += 1
                p.Y = OpenninglastPoint(OpenninglastPoint.Count - 1 - (i)) + pointOffset
                WallPointsBottom.Add(p)
            Next

            ' Top joints pair an end index with the next start index from position Count/4 onward.
            ' With Count = 8 and j = 0: i = 1 gives (OpenninglastPoint(3), OpenninglastPoint(4))
            ' and i = 3 gives (OpenninglastPoint(5), OpenninglastPoint(6)).
            For i As Integer = 1 - j + count8 To OpenninglastPoint.Count / 2 - 1 + count8
                p.X = OpenninglastPoint(OpenninglastPoint.Count / 4 + (i)) + pointOffset
                i += 1
                p.Y = OpenninglastPoint(OpenninglastPoint.Count / 4 + (i)) + pointOffset
                WallPointstop.Add(p)
            Next

            Dim RotCenterX As Double = 0
            Dim RotCenterY As Double = 0
            ' Rotation is about (0, 0), the point the ring centres were laid out around, and it
            ' happens before the move so the outline turns about its own origin.
            Rotate_CoordinatesMult(newP, RotCenterX, RotCenterY, anglec)
            Move_Coordinates(newP, centerX, centerY)

            ' An empty newP gives a zero-length array.
            Dim Arr(newP.Count - 1) As ModMain.Dpoint
            For I3 = 0 To newP.Count - 1
                Arr(I3) = newP(I3)
            Next

            Return Arr
        End Function
        ''' <summary>
        ''' Builds the right end cap around a ring whose radius may differ from the others. point1
        ''' and point2 are ByRef and overwritten in every handled case, so callers pass clones.
        ''' Returns lists running from the upper cut-line end (y = +YdistanceFromCenter) to the
        ''' lower one, and a Right_shape other than 0, 1 or 2 yields an empty list.
        ''' </summary>
        Public Shared Function GetCaterpilarRightDifferentDimention(ByRef Right_shape As Integer,
                                                                    ByRef point1 As MOD_RC_Slab.Node3D,
                                                                    ByRef point2 As MOD_RC_Slab.Node3D,
                                                                    ByRef radius As Double, ByRef catcenter2 As MOD_RC_Slab.Node3D,
                                                                    ByRef Offset_from_right As Double, ByRef YdistanceFromCenter As Double,
                                                                    ByRef xdistanceFromCenter As Double, ByRef ArcWidth As Double,
                                                                    ByRef Extention_from_right As Double, ByRef width As Double, ByRef EquallyAdjust As Boolean, ByRef newcenter As MOD_RC_Slab.Node3D)
            ' RightPoints3Ddouble collects the pieces in build order, and RightPoints3D is the
            ' returned, reordered copy with cloned nodes.
            Dim RightPoints3Ddouble As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim RightPoints3D As New List(Of List(Of MOD_RC_Slab.Node3D))

            Dim right_part1 As New List(Of MOD_RC_Slab.Node3D)
            Dim NewPoints3D As New List(Of MOD_RC_Slab.Node3D)

            Dim intersection1 As New MOD_RC_Slab.Node3D
            Dim intersection2 As New MOD_RC_Slab.Node3D
            Dim RingCEnter2 As New MOD_RC_Slab.Node3D
            Dim RingCEnter1 As New MOD_RC_Slab.Node3D
            Dim arc_points As New List(Of MOD_RC_Slab.Node3D)
            Dim arc_points_extend_right As New List(Of MOD_RC_Slab.Node3D)
            Dim arc_points_end As New List(Of MOD_RC_Slab.Node3D)
            Dim arc_points_middle As New List(Of MOD_RC_Slab.Node3D)
            Dim points As New List(Of MOD_RC_Slab.Node3D)
            Dim RightExtend As Boolean = False

            Select Case Right_shape
                Case 0


                    'Stright
                    RingCEnter2.Y = 0
                    ' Case 0 sweeps around newcenter. RingCEnter2 is that circle's rightmost point
                    ' when newcenter.Y is 0, as GenerateCaterpillarPerimeter passes it.
                    RingCEnter2.X = newcenter.X + radius

                    ' In the caller, catcenter2.X - xdistanceFromCenter is the left cut line,
                    ' which lies on the newcenter circle. With catcenter2.X = 4,
                    ' xdistanceFromCenter = 3, newcenter.X = 5, radius 5 and YdistanceFromCenter
                    ' 3, the cap spans (1, -3), (10, 0) and (1, 3).
                    point1.Y = YdistanceFromCenter
                    point2.Y = -YdistanceFromCenter
                    point1.X = catcenter2.X - xdistanceFromCenter
                    point2.X = catcenter2.X - xdistanceFromCenter
                    ' The halves are requested bottom-to-rightmost and rightmost-to-top and
                    ' concatenated into one list, and the reversal at the end makes it run top to
                    ' bottom.
                    arc_points = CreateCircleCaterpilar(newcenter, radius, point2.Clone, RingCEnter2.Clone, ArcWidth, EquallyAdjust)
                    RightPoints3Ddouble.Add(arc_points)
                    arc_points_middle = CreateCircleCaterpilar(newcenter, radius, RingCEnter2.Clone, point1.Clone, ArcWidth, EquallyAdjust)
                    For I2 = 0 To arc_points_middle.Count - 1
                        RightPoints3Ddouble(0).Add(arc_points_middle(I2).Clone)
                    Next
                Case 1
                    RingCEnter2.X = catcenter2.X + (Offset_from_right / 2)
                    RingCEnter1.X = catcenter2.X + (Offset_from_right / 2)
                    ' Cases 1 and 2 use catcenter2 and radius, not newcenter, and cut the cap with
                    ' a vertical line at catcenter2.X + Offset_from_right/2 that meets the circle
                    ' at this Y. With radius 5 and Offset_from_right 6 it is 4, and an offset
                    ' above twice the radius gives NaN.
                    RingCEnter2.Y = Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)
                    RingCEnter1.Y = -1 * Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)
                    ' intersection1 takes the cut point as second centre and width as second
                    ' radius, and intersection2 is its mirror across y = 0.
                    intersection1 = GetIntersectionoftwoCircles(catcenter2, RingCEnter2.Clone, radius, width, False)
                    intersection2 = intersection1.Clone
                    intersection2.Y = -intersection1.Y

                    ' Case 1 builds three lists: the upper arc down to the cut, the arc from
                    ' intersection1 to intersection2, and the lower arc from the cut back to the
                    ' lower panel end.
                    point1.Y = YdistanceFromCenter
                    point2.Y = Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)

                    point1.X = catcenter2.X - xdistanceFromCenter
                    point2.X = catcenter2.X + (Offset_from_right / 2)
                    right_part1 = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    RightPoints3Ddouble.Add(right_part1)


                    Dim left As New MOD_RC_Slab.Node3D
                    left.Y = catcenter2.Y
                    left.X = catcenter2.X + radius

                    arc_points_middle = CreateCircleCaterpilar(catcenter2, radius, intersection1.Clone, intersection2.Clone, ArcWidth, EquallyAdjust)
                    RightPoints3Ddouble.Add(arc_points_middle)

                    'From this point On

                    point1.Y = -Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)
                    point2.Y = -YdistanceFromCenter
                    point1.X = catcenter2.X + (Offset_from_right / 2)
                    point2.X = catcenter2.X - xdistanceFromCenter
                    arc_points_end = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    RightPoints3Ddouble.Add(arc_points_end)
                    RightExtend = True
                Case 2

                    RingCEnter2.X = catcenter2.X + (Offset_from_right / 2)
                    RingCEnter1.X = catcenter2.X + (Offset_from_right / 2)
                    RingCEnter2.Y = Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)
                    RingCEnter1.Y = -1 * Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)
                    intersection1 = GetIntersectionoftwoCircles(catcenter2.Clone, RingCEnter2.Clone, radius, width, False)
                    intersection2 = intersection1.Clone
                    intersection2.Y = -intersection1.Y

                    point1.Y = YdistanceFromCenter
                    point2.Y = Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)

                    point1.X = catcenter2.X - xdistanceFromCenter
                    point2.X = catcenter2.X + (Offset_from_right / 2)
                    arc_points = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    RightPoints3Ddouble.Add(arc_points)
                    ' Case 2 replaces the middle arc with a four-point step: intersection1,
                    ' intersection1 pushed right by Extention_from_right, intersection2 pushed the
                    ' same way, then intersection2 itself. Each point is cloned before the next
                    ' shift and intersection2.X is shifted back, so the listed points keep their
                    ' values.
                    arc_points_end.Clear()
                    arc_points_end.Add(intersection1.Clone)
                    intersection1.X += Extention_from_right
                    arc_points_end.Add(intersection1.Clone)
                    intersection2.X += Extention_from_right
                    arc_points_end.Add(intersection2.Clone)
                    intersection2.X -= Extention_from_right
                    arc_points_end.Add(intersection2.Clone)
                    RightPoints3Ddouble.Add(arc_points_end)


                    'From this point On
                    point1.Y = -Math.Sqrt((radius ^ 2) - (catcenter2.X - RingCEnter2.X) ^ 2)
                    point2.Y = -YdistanceFromCenter
                    point1.X = catcenter2.X + (Offset_from_right / 2)
                    point2.X = catcenter2.X - xdistanceFromCenter
                    arc_points_middle = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    RightPoints3Ddouble.Add(arc_points_middle)
                    RightExtend = True
            End Select


            '-------part2-----------------

            For Each part As List(Of MOD_RC_Slab.Node3D) In RightPoints3Ddouble
                For Each node As MOD_RC_Slab.Node3D In part
                    NewPoints3D.Add(node.Clone)
                Next
            Next


            ' Cases 1 and 2 are already ordered top to bottom and are copied as built. Otherwise
            ' both the list order and each list's point order are reversed.
            If RightExtend = True Then
                For K = 0 To RightPoints3Ddouble.Count - 1
                    RightPoints3D.Add(New List(Of MOD_RC_Slab.Node3D))
                    For u = 0 To RightPoints3Ddouble(K).Count - 1
                        RightPoints3D(K).Add(RightPoints3Ddouble(K)(u).Clone)
                    Next
                Next
            Else

                For K = 0 To RightPoints3Ddouble.Count - 1
                    RightPoints3D.Add(New List(Of MOD_RC_Slab.Node3D))
                    For u = 0 To RightPoints3Ddouble(K).Count - 1
                        RightPoints3D(K).Add(RightPoints3Ddouble(RightPoints3Ddouble.Count - 1 - K)(RightPoints3Ddouble(RightPoints3Ddouble.Count - 1 - K).Count - 1 - u).Clone)
                    Next
                Next
            End If

            Return RightPoints3D
        End Function

    End Class
End Module
End Namespace
