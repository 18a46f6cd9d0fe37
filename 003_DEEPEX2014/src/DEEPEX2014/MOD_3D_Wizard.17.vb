' Builds the point lists that outline a rounded end cap ("caterpilar") on the right or left of a
' circle centre, and provides small helpers for matching wall segments by node pair.
' GetCaterpilarRight and GetCaterpilarleft pick a shape, move the caller's point1 and point2
' through ByRef to each arc's endpoints, and turn each endpoint pair into an arc with
' CreateCircleCaterpilar. For shapes 1 and 2 they also find a cut point with
' GetIntersectionoftwoCircles and join the pieces with an arc or a four-point stub. Every arc goes
' through ModifyArcsWidth before it is returned. No state is shared between calls; each call
' builds and returns fresh lists.
Imports DXFLibraryCS
Imports Extensions

Imports Triangle.Model
Imports Triangle.Meshing

Imports Elegant.Ui
Imports System.Drawing.Drawing2D
Imports GMap.NET.Projections

Imports YieldPointLink.Module_ACAD_Import
Imports DeepExLinkCsharp
Imports DeepEx
Imports Networker
Imports System.Drawing.Imaging.ImageCodecInfo

Imports System.Math
Imports System.Windows
Imports TopoMarkMapProjections
Imports DevExpress.Utils.Frames

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard

    Partial Public Class WizardDeepEX3D
        ''' <summary>
        ''' Returns a list of polylines around the right side of catcenter2, in the shape chosen by
        ''' Right_shape (0, 1 or 2). Because point1 and point2 are ByRef, the caller's nodes end up
        ''' holding the last arc endpoints set here. Any other shape value leaves CaterpilarPoints
        ''' empty, so an empty list is returned.
        ''' </summary>
        Public Shared Function GetCaterpilarRight(ByRef Right_shape As Integer, ByRef point1 As MOD_RC_Slab.Node3D, ByRef point2 As MOD_RC_Slab.Node3D, ByRef radius As Double, ByRef catcenter2 As MOD_RC_Slab.Node3D, ByRef Offset_from_right As Double, ByRef YdistanceFromCenter As Double, ByRef xdistanceFromCenter As Double, ByRef ArcWidth As Double, ByRef Extention_from_right As Double, ByRef width As Double, ByRef EquallyAdjust As Boolean)
            'this function inserts the circle line for the caterpilar to the right of the point1 and point2, to the right of them it creates a circle caterpilar

            Dim CaterpilarPoints As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim CaterpilarPoints_Cleaned As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim SinglePoint As New List(Of MOD_RC_Slab.Node3D)
            Dim PointTopring As New List(Of MOD_RC_Slab.Node3D)

            Dim IntersectionPoint1 As New MOD_RC_Slab.Node3D
            Dim IntersectionPoint2 As New MOD_RC_Slab.Node3D
            Dim BottomIntersection As New MOD_RC_Slab.Node3D
            Dim PointAtTop As New MOD_RC_Slab.Node3D
            Dim LastPoints As New List(Of MOD_RC_Slab.Node3D)
            Dim exitpoint As New List(Of MOD_RC_Slab.Node3D)
            Dim InterPBelowys As New List(Of MOD_RC_Slab.Node3D)

            ' Only shapes 1 and 2 set this. Shape 0 output is therefore reversed at the end, both
            ' in list order and in point order.
            Dim reversedraw As Boolean = False
            Select Case Right_shape
                Case 0 'circle
                    ' Shape 0 is a single arc from the lower point, through the rightmost point of
                    ' the circle (centre X plus radius), to the upper point.
                    PointAtTop.X = catcenter2.X + radius
                    ' Y values are set as plus or minus YdistanceFromCenter without adding
                    ' catcenter2.Y, while X values are measured from catcenter2.X.
                    point1.Y = +YdistanceFromCenter
                    point2.Y = -YdistanceFromCenter
                    point1.X = catcenter2.X - xdistanceFromCenter
                    point2.X = catcenter2.X - xdistanceFromCenter

                    ' The two half arcs meet at PointAtTop. The second half is appended into
                    ' CaterpilarPoints(0), so shape 0 yields one polyline.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point2.Clone, PointAtTop.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, PointAtTop.Clone, point1.Clone, ArcWidth, EquallyAdjust)

                    For i = 0 To SinglePoint.Count - 1
                        CaterpilarPoints(0).Add(SinglePoint(i).Clone)
                    Next

                Case 1 'circle with intersection at first distance below y eccentricity to the top of the center, then intersection again at eccentricity + radius
                    ' Shapes 1 and 2 cut the circle with a vertical chord at half of
                    ' Offset_from_right to the right of the centre.
                    PointAtTop.X = catcenter2.X + Offset_from_right / 2
                    BottomIntersection.X = catcenter2.X + Offset_from_right / 2


                    ' Y comes from the circle equation at that X. For example, radius 5 and
                    ' Offset_from_right 6 give a horizontal distance of 3, so Y is 4 here and -4
                    ' at BottomIntersection.
                    PointAtTop.Y = Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)
                    BottomIntersection.Y = -Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)

                    ' Finds the point at distance width from PointAtTop on the same circle. Its
                    ' mirror about Y = 0 gives the matching lower point.
                    IntersectionPoint1 = GetIntersectionoftwoCircles(catcenter2, PointAtTop.Clone, radius, width, clockwise:=False)
                    IntersectionPoint2 = IntersectionPoint1.Clone
                    IntersectionPoint2.Y = -IntersectionPoint1.Y

                    point1.Y = +YdistanceFromCenter
                    point2.Y = Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)
                    point1.X = catcenter2.X - xdistanceFromCenter
                    point2.X = catcenter2.X + Offset_from_right / 2
                    ' First arc: from the upper point left of the centre to the top end of the
                    ' chord.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)

                    Dim PointAtRight As New MOD_RC_Slab.Node3D
                    PointAtRight.Y = catcenter2.Y
                    PointAtRight.X = catcenter2.X + radius

                    ' Middle arc between the two width-offset cut points.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, IntersectionPoint1.Clone, IntersectionPoint2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)
                    ' Last arc runs from the bottom end of the chord back to the lower point.
                    ' These are the values the caller's point1 and point2 keep.
                    point1.Y = -Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)
                    point2.Y = -YdistanceFromCenter
                    point1.X = catcenter2.X + Offset_from_right / 2
                    point2.X = catcenter2.X - xdistanceFromCenter
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)
                    reversedraw = True

                Case 2 'circle with intersection at first distance below y eccentricity to the top of the center, then intersection again at eccentricity + radius
                    ' Same as shape 1, except that the middle arc is replaced by a rectangular
                    ' stub reaching Extention_from_right beyond the cut points.
                    PointAtTop.X = catcenter2.X + Offset_from_right / 2
                    BottomIntersection.X = catcenter2.X + Offset_from_right / 2


                    PointAtTop.Y = Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)
                    BottomIntersection.Y = -Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)

                    IntersectionPoint1 = GetIntersectionoftwoCircles(catcenter2.Clone, PointAtTop.Clone, radius, width, clockwise:=False)
                    IntersectionPoint2 = IntersectionPoint1.Clone
                    IntersectionPoint2.Y = -IntersectionPoint1.Y

                    point1.Y = +YdistanceFromCenter
                    point2.Y = Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)
                    point1.X = catcenter2.X - xdistanceFromCenter
                    point2.X = catcenter2.X + Offset_from_right / 2
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)
                    ' Stub order is IP1, IP1 shifted right, IP2 shifted right, IP2. For example,
                    ' an extension of 2 with IP1 at (3.4, 3.7) adds (5.4, 3.7) next.
                    InterPBelowys.Clear()
                    InterPBelowys.Add(IntersectionPoint1.Clone)
                    IntersectionPoint1.X += Extention_from_right
                    InterPBelowys.Add(IntersectionPoint1.Clone)
                    IntersectionPoint2.X += Extention_from_right
                    InterPBelowys.Add(IntersectionPoint2.Clone)
                    ' Restores IntersectionPoint2 to its unshifted X, so the stub closes back on
                    ' the circle.
                    IntersectionPoint2.X -= Extention_from_right
                    InterPBelowys.Add(IntersectionPoint2.Clone)
                    CaterpilarPoints.Add(InterPBelowys)
                    point1.Y = -Sqrt(radius ^ 2 - (catcenter2.X - PointAtTop.X) ^ 2)

                    point2.Y = -YdistanceFromCenter
                    point1.X = catcenter2.X + Offset_from_right / 2
                    point2.X = catcenter2.X - xdistanceFromCenter
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)

                    reversedraw = True

            End Select
            For Each singlepoint2 In CaterpilarPoints
                For Each SPoint3 In singlepoint2
                    PointTopring.Add(SPoint3.Clone)
                Next
            Next
            If reversedraw = True Then
                ' Forward order: each polyline is deep-cloned as it stands.
                For i = 0 To CaterpilarPoints.Count - 1
                    CaterpilarPoints_Cleaned.Add(New List(Of MOD_RC_Slab.Node3D))
                    For i2 = 0 To CaterpilarPoints(i).Count - 1
                        CaterpilarPoints_Cleaned(i).Add(CaterpilarPoints(i)(i2).Clone)
                    Next

                Next
            Else
                ' Reversed order: polyline i of the result is polyline (Count-1-i) of the input,
                ' with its points also reversed. With lists [A,B] and [C], the result is [C] then
                ' [B,A].
                For i = 0 To CaterpilarPoints.Count - 1
                    CaterpilarPoints_Cleaned.Add(New List(Of MOD_RC_Slab.Node3D))
                    For i2 = 0 To CaterpilarPoints(i).Count - 1

                        CaterpilarPoints_Cleaned(i).Add(CaterpilarPoints(CaterpilarPoints.Count - 1 - i)(CaterpilarPoints(CaterpilarPoints.Count - 1 - i).Count - 1 - i2).Clone)
                    Next

                Next
            End If

            Return CaterpilarPoints_Cleaned
        End Function
        ''' <summary>
        ''' Mirror of GetCaterpilarRight on the left side of catcenter2. Here point1 sits below and
        ''' point2 above, shapes 1 and 2 cut at centre X minus half of Offset_from_left, and any
        ''' stub extends to the left.
        ''' </summary>
        Public Shared Function GetCaterpilarleft(ByRef Left_shape As Integer, ByRef point1 As MOD_RC_Slab.Node3D, ByRef point2 As MOD_RC_Slab.Node3D, ByRef radius As Double, ByRef catcenter2 As MOD_RC_Slab.Node3D, ByRef Offset_from_left As Double, ByRef YdistanceFromCenter As Double, ByRef xdistanceFromCenter As Double, ByRef ArcWidth As Double, ByRef Extention_from_left As Double, ByRef width As Double, ByRef EquallyAdjust As Boolean)
            'this function inserts the circle line for the caterpilar to the left of the point1 and point2, to the left of them it creates a circle caterpilar

            Dim CaterpilarPoints As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim CaterpilarPoints_Cleaned As New List(Of List(Of MOD_RC_Slab.Node3D))
            Dim SinglePoint As New List(Of MOD_RC_Slab.Node3D)
            Dim SinglePoint_Cleaned As New List(Of MOD_RC_Slab.Node3D)
            Dim PointTopring As New List(Of MOD_RC_Slab.Node3D)
            Dim PointBottomRing As New List(Of MOD_RC_Slab.Node3D)

            Dim IntersectionPoint1 As New MOD_RC_Slab.Node3D
            Dim IntersectionPoint2 As New MOD_RC_Slab.Node3D
            Dim BottomIntersection As New MOD_RC_Slab.Node3D
            Dim PointAtTop As New MOD_RC_Slab.Node3D
            Dim LastPoints As New List(Of MOD_RC_Slab.Node3D)
            Dim exitpoint As New List(Of MOD_RC_Slab.Node3D)
            Dim InterPBelowys As New List(Of MOD_RC_Slab.Node3D)
            Dim reversedraw As Boolean = False

            Select Case Left_shape
                Case 0 'circle
                    ' Shape 0 is one arc from the upper point, through the leftmost point of the
                    ' circle (centre X minus radius), to the lower point.
                    point1.Y = -YdistanceFromCenter
                    point2.Y = +YdistanceFromCenter
                    point1.X = catcenter2.X + xdistanceFromCenter
                    point2.X = catcenter2.X + xdistanceFromCenter
                    BottomIntersection.X = catcenter2.X - radius
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point2.Clone, BottomIntersection.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)
                    ' Second half arc, appended into the first list so that shape 0 gives a single
                    ' polyline.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, BottomIntersection.Clone, point1.Clone, ArcWidth, EquallyAdjust)

                    For i = 0 To SinglePoint.Count - 1
                        CaterpilarPoints(0).Add(SinglePoint(i).Clone)
                    Next
                Case 1 'circle with intersection at first distance below y eccentricity to the top of the center, then intersection again at eccentricity + radius
                    ' The naming is swapped compared with the right side: BottomIntersection
                    ' receives the positive chord Y and PointAtTop the negative one.
                    BottomIntersection.X = catcenter2.X - Offset_from_left / 2
                    PointAtTop.X = catcenter2.X - Offset_from_left / 2


                    BottomIntersection.Y = Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)
                    PointAtTop.Y = -Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)

                    ' clockwise True chooses the opposite solution from the right side, so the cut
                    ' point falls on the left half of the circle.
                    IntersectionPoint1 = GetIntersectionoftwoCircles(catcenter2, BottomIntersection.Clone, radius, width, clockwise:=True)
                    IntersectionPoint2 = IntersectionPoint1.Clone
                    IntersectionPoint2.Y = -IntersectionPoint1.Y

                    point1.Y = -YdistanceFromCenter
                    point2.Y = -Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)
                    point1.X = catcenter2.X + xdistanceFromCenter
                    point2.X = catcenter2.X - Offset_from_left / 2
                    ' First arc: from the lower point right of the centre to the bottom end of the
                    ' chord.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)

                    Dim PointAtLeft As New MOD_RC_Slab.Node3D
                    PointAtLeft.Y = catcenter2.Y
                    PointAtLeft.X = catcenter2.X - radius

                    ' The middle arc runs from the mirrored point IP2 to IP1, keeping the same
                    ' travel direction as the outer arcs.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, IntersectionPoint2.Clone, IntersectionPoint1.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)

                    point1.Y = Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)
                    point2.Y = +YdistanceFromCenter
                    point1.X = catcenter2.X - Offset_from_left / 2
                    point2.X = catcenter2.X + xdistanceFromCenter
                    ' Last arc: from the top end of the chord to the upper point. The caller's
                    ' point1 and point2 keep these values.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)
                    reversedraw = True

                Case 2 'circle with intersection at first distance below y eccentricity to the top of the center, then intersection again at eccentricity + radius
                    BottomIntersection.X = catcenter2.X - Offset_from_left / 2
                    PointAtTop.X = catcenter2.X - Offset_from_left / 2


                    BottomIntersection.Y = Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)
                    PointAtTop.Y = -Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)

                    IntersectionPoint1 = GetIntersectionoftwoCircles(catcenter2.Clone, BottomIntersection.Clone, radius, width, clockwise:=True)
                    IntersectionPoint2 = IntersectionPoint1.Clone
                    IntersectionPoint2.Y = -IntersectionPoint1.Y

                    point1.Y = -YdistanceFromCenter
                    point2.Y = -Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)
                    point1.X = catcenter2.X + xdistanceFromCenter
                    point2.X = catcenter2.X - Offset_from_left / 2
                    ' Bottom arc, held in its own list before it is added.
                    PointBottomRing = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(PointBottomRing)

                    point1.Y = -Sqrt(radius ^ 2 - (-Offset_from_left) ^ 2)
                    point2.Y = Sqrt(radius ^ 2 - (-Offset_from_left) ^ 2)
                    point1.X = catcenter2.X - Offset_from_left / 2
                    point2.X = catcenter2.X - Offset_from_left / 2
                    ' In shape 2, SinglePoint has not been assigned yet, so this clears the list
                    ' created at declaration.
                    SinglePoint.Clear()

                    ' Stub order is IP2, IP2 shifted left, IP1 shifted left, IP1, so the polyline
                    ' leaves and returns to the circle at the cut points.
                    InterPBelowys.Add(IntersectionPoint2.Clone)
                    IntersectionPoint2.X -= Extention_from_left
                    InterPBelowys.Add(IntersectionPoint2.Clone)
                    IntersectionPoint1.X -= Extention_from_left
                    InterPBelowys.Add(IntersectionPoint1.Clone)
                    IntersectionPoint1.X += Extention_from_left
                    InterPBelowys.Add(IntersectionPoint1.Clone)
                    CaterpilarPoints.Add(InterPBelowys)

                    point1.Y = Sqrt(radius ^ 2 - (catcenter2.X - BottomIntersection.X) ^ 2)
                    point2.Y = +YdistanceFromCenter
                    point1.X = catcenter2.X - Offset_from_left / 2
                    point2.X = catcenter2.X + xdistanceFromCenter
                    ' Top arc. It is built last, so the polylines run bottom arc, stub, top arc.
                    SinglePoint = CreateCircleCaterpilar(catcenter2, radius, point1.Clone, point2.Clone, ArcWidth, EquallyAdjust)
                    CaterpilarPoints.Add(SinglePoint)

                    reversedraw = True

            End Select
            For Each singlepoint2 In CaterpilarPoints
                For Each SPoint3 In singlepoint2
                    PointTopring.Add(SPoint3.Clone)
                Next
            Next
            If reversedraw = True Then 'this is actually not true, when setting reversedraw to true, it is draw from yd to default, forward
                For i = 0 To CaterpilarPoints.Count - 1
                    CaterpilarPoints_Cleaned.Add(New List(Of MOD_RC_Slab.Node3D))
                    For i2 = 0 To CaterpilarPoints(i).Count - 1
                        CaterpilarPoints_Cleaned(i).Add(CaterpilarPoints(i)(i2).Clone)
                    Next
                Next
            Else
                ' Reverses both polyline order and point order, as in GetCaterpilarRight.
                For i = 0 To CaterpilarPoints.Count - 1
                    CaterpilarPoints_Cleaned.Add(New List(Of MOD_RC_Slab.Node3D))
                    For i2 = 0 To CaterpilarPoints(i).Count - 1

                        CaterpilarPoints_Cleaned(i).Add(CaterpilarPoints(CaterpilarPoints.Count - 1 - i)(CaterpilarPoints(CaterpilarPoints.Count - 1 - i).Count - 1 - i2).Clone)
                    Next

                Next
            End If

            Return CaterpilarPoints_Cleaned
        End Function
        ''' <summary>
        ''' Treats each Point as an unordered pair of node ids (X, Y). Returns True as soon as any
        ''' pair names both ends of ws, in either order.
        ''' </summary>
        Public Shared Function WallSegmentMatchesPointPair(ByRef ws As MOD_WallPerimeters.WallSegment, ByRef MyPoints As List(Of Point)) As Boolean

            For Each p In MyPoints
                ' Pairs with equal members are skipped. So a segment with N1 = N2 can never match,
                ' since its only matching pair would have X = Y.
                If p.X = p.Y Then Continue For
                If p.X = ws.N1 Or p.X = ws.N2 Then
                    If p.Y = ws.N1 Or p.Y = ws.N2 Then Return True
                End If
            Next
            Return False

        End Function


        ''' <summary>
        ''' Returns the index of the first segment whose end nodes are the two ids in p, in either
        ''' order. Returns -1 for a Nothing or empty list, a pair with equal members, or no match.
        ''' </summary>
        Public Shared Function WallSegmentIndexForMatchingPoint(ByRef WS As List(Of MOD_WallPerimeters.WallSegment), ByRef p As Point) As Integer

            If WS Is Nothing Then Return -1
            If WS.Count = 0 Then Return -1
            If p.X = p.Y Then Return -1

            ' Linear scan, so with duplicate segments the lowest index wins.
            For i = 0 To WS.Count - 1

                If p.X = WS.Item(i).N1 Or p.X = WS.Item(i).N2 Then
                    If p.Y = WS.Item(i).N1 Or p.Y = WS.Item(i).N2 Then Return i
                End If

            Next
            Return -1

        End Function

        ''' <summary>
        ''' Returns the point at distance w from centpoint2 that also lies at distance R from
        ''' centpoint1. This holds exactly when centpoint2 itself is at distance R from centpoint1.
        ''' clockwise picks which of the two solutions is returned.
        ''' </summary>
        Public Shared Function GetIntersectionoftwoCircles(ByRef centpoint1 As MOD_RC_Slab.Node3D, ByRef centpoint2 As MOD_RC_Slab.Node3D, ByRef R As Double, ByRef w As Double, ByRef clockwise As Boolean)

            'centpoint1 represents bar centerline (i.e. point on the underground bolt at which the strain limit is assumed)
            'centpoint2 represents slab centerline kept at slab eccentricity.


            Dim acosvar As Double = w ^ 2 / (2 * w * R)

            ' From the law of cosines on the isosceles triangle with sides R, R and w, the angle
            ' at centpoint2 has cosine w/(2R). For example, R 5 and w 4 give 0.4, about 1.159 rad.
            ' A w of 0 makes the ratio 0/0, which is NaN.
            Dim ArcosOfVar As Double = ArcCos(acosvar)

            ' Direction from centpoint1 to centpoint2. Turning this by π and then by plus or minus
            ' the angle above gives the direction from centpoint2 to the result, which is why Cos
            ' and Sin are subtracted.
            Dim Vector01 As Double = Mod_Math.ATan2(centpoint2.Y - centpoint1.Y, centpoint2.X - centpoint1.X)

            Dim VectorCalculator As Double
            VectorCalculator = 0
            Dim intersectionPoint As New MOD_RC_Slab.Node3D()
            ' Worked case with Vector01 0, centpoint1 (0,0), centpoint2 (5,0), w 4: the angle
            ' becomes -1.159 and the result is (3.4, 3.666), which lies at distance 5 from the
            ' origin.
            If clockwise = True Then
                VectorCalculator = Vector01 - ArcosOfVar

                intersectionPoint.X = centpoint2.X - Cos(VectorCalculator) * w
                intersectionPoint.Y = centpoint2.Y - Sin(VectorCalculator) * w
            Else

                ' With the same numbers, this branch gives (3.4, -3.666), the mirror solution.
                VectorCalculator = Vector01 + ArcosOfVar

                intersectionPoint.X = centpoint2.X - Cos(VectorCalculator) * w
                intersectionPoint.Y = centpoint2.Y - Sin(VectorCalculator) * w
            End If


            Return intersectionPoint
        End Function
        ''' <summary>
        ''' Samples an arc of the circle around CircleCenter from Point1 to point2 and passes the
        ''' point list through ModifyArcsWidth. A helper point (x1, y1), where the perpendicular
        ''' bisector of the chord meets the circle, decides which way round the arc goes.
        ''' </summary>
        Public Shared Function CreateCircleCaterpilar(ByRef CircleCenter As MOD_RC_Slab.Node3D, ByRef CircleRadius As Double, ByRef Point1 As MOD_RC_Slab.Node3D, ByRef point2 As MOD_RC_Slab.Node3D, ByRef Width As Double, ByRef EquallyAdjust As Boolean)
            'circle center radius, circle radius, position 1, position2, pipe diameter
            'we want circle not matching the point2 not going thru the intersect unless CircleRadius is big
            'first check if Point1 and Point2 falls in circle center radius, circle radius
            Dim h As Double = CircleCenter.X
            Dim k As Double = CircleCenter.Y
            Dim XCR As Double = CircleCenter.X
            Dim YCR As Double = CircleCenter.Y
            Dim XP1 As Double = Point1.X
            Dim YP1 As Double = Point1.Y
            Dim XP2 As Double = point2.X
            Dim YP2 As Double = point2.Y
            Dim midp As New MOD_RC_Slab.Node3D
            Dim midpX As Double = 0

            Dim midpY As Double = 0

            Dim SinglePoint As New List(Of MOD_RC_Slab.Node3D)
            Dim NewSinglePoint As New List(Of MOD_RC_Slab.Node3D)

            'need to solve two equation, one is the line and other is the distance equals to radius
            'distance AB equals R --- eq1
            'Distances CB equals  --- eq2
            'Distance AB ^2 = (xa -xb)^2 + (ya-yb)^2= R^2
            'Distance CB ^2 = (xc -xb)^2 + (yc-yb)^2
            Dim Discriminant As Double
            Discriminant = 0
            Dim m As Double
            m = 0
            Dim Radius As Double = CircleRadius
            ' Slope of the perpendicular bisector of Point1–point2. It stays 0 for a horizontal
            ' chord, which is handled separately below.
            If YP2 <> YP1 Then m = -(XP2 - XP1) / (YP2 - YP1)
            Dim x1 As Double
            x1 = 0
            Dim y1 As Double
            y1 = 0
            ' Y-intercept of that bisector, found from the chord midpoint.
            Dim y As Double = (YP2 + YP1) / 2 - (m * ((XP1 + XP2) / 2))
            ' Squared distances: P from centre to point2, Q from centre to Point1, G from Point1
            ' to point2.
            Dim P As Double = ((XCR - XP2) ^ 2) + ((YCR - YP2) ^ 2)
            Dim Q As Double = ((XCR - XP1) ^ 2) + ((YCR - YP1) ^ 2)
            Dim G As Double = ((XP2 - XP1) ^ 2) + ((YP2 - YP1) ^ 2)
            ' By the law of cosines, these tests hold when neither triangle angle at Point1 or
            ' point2 is obtuse. That is, the centre projects onto the chord segment itself, ends
            ' included.
            If P <= G + Q And Q <= G + P Then 'the radiuss cross from the left circle to right circle 
                'need to solve two equation, one is the line and other is the distance equals to radius
                'distance AB equals R --- eq1
                'Distances CB equals  --- eq2
                'Distance AB ^2 = (xa -xb)^2 + (ya-yb)^2= R^2
                'Distance CB ^2 = (xc -xb)^2 + (yc-yb)^2
                Radius = CircleRadius

                ' Horizontal chord: x1 is the midpoint X, and y1 is set one radius below the
                ' centre when the centre is at or above the chord, otherwise one radius above.
                If YP1 = YP2 Then
                    x1 = (XP2 + XP1) / 2

                    Radius = CircleRadius
                    If k >= YP2 Then
                        y1 = k - Radius
                    Else
                        y1 = k + Radius

                    End If
                Else
                    ' Vertical chord: y1 is the midpoint Y, and x1 is set one radius left of the
                    ' centre when the centre is at or right of the chord, otherwise one radius
                    ' right.
                    If XP2 = XP1 Then
                        y1 = (YP2 + YP1) / 2

                        Radius = CircleRadius
                        If XCR >= XP2 Then
                            x1 = h - Radius
                        Else
                            x1 = h + Radius
                        End If

                    Else
                        ' Putting y = m·x + y into (x−h)²+(y−k)² = R² gives the quadratic (m²+1)x²
                        ' + (2my−2mk−2h)x + (y−k)²+h²−R² = 0. A negative discriminant makes Sqrt
                        ' return NaN.
                        If (h < (XP2 + XP1) / 2) Then  'this means we are on the left side
                            Discriminant = ((2 * m * y) - (2 * m * k) - (2 * h)) ^ 2 - 4 * ((m ^ 2) + 1) * ((y ^ 2) + (-2 * y * k) + (k ^ 2) + (h ^ 2) - (Radius ^ 2))
                            ' Centre left of the chord midpoint: the larger root is taken.
                            x1 = (-((2 * m * y) - (2 * m * k) - (2 * h)) + Sqrt(Discriminant)) / (2 * ((m ^ 2) + 1))
                            y1 = (m * x1) + y

                        ElseIf h >= (XP2 + XP1) / 2 Then  'this means we are on the right side
                            Discriminant = ((2 * m * y) - (2 * m * k) - (2 * h)) ^ 2 - 4 * ((m ^ 2) + 1) * ((y ^ 2) + (-2 * y * k) + (k ^ 2) + (h ^ 2) - (Radius ^ 2))
                            ' Centre at or right of the midpoint: the smaller root is taken.
                            x1 = (-((2 * m * y) - (2 * m * k) - (2 * h)) - Sqrt(Discriminant)) / (2 * ((m ^ 2) + 1))
                            y1 = (m * x1) + y

                        End If
                    End If
                End If
                Dim tempT As Double = (2 * (XP1 - XP2))
                Dim tempU As Double = (2 * (YP1 - YP2))
                Dim tempN As Double = (2 * (XP1 - x1))
                Dim tempV As Double = (2 * (YP1 - y1))

                Dim tempO As Double = (XP1 ^ 2) - (XP2 ^ 2) + (YP1 ^ 2) - (YP2 ^ 2)
                Dim tempP As Double = (XP1 ^ 2) - (x1 ^ 2) + (YP1 ^ 2) - (y1 ^ 2)


                SinglePoint.Add(Point1)

                ' Radius only equals CircleRadius here, so this branch runs when the input radius
                ' is NaN or infinite. It returns Point1 and the chord midpoint.
                If Double.IsNaN(Radius) = True Or Double.IsInfinity(Radius) = True Then
                    midp.X = (XP1 + XP2) / 2
                    midp.Y = (YP1 + YP2) / 2
                    SinglePoint.Add(midp)
                    NewSinglePoint = ModifyArcsWidth(SinglePoint, Width, EquallyAdjust) 'modify the singlepoint to add width
                    Return NewSinglePoint

                Else

                    ' Angles of Point1, point2 and the helper point around the centre, each moved
                    ' into 0 to 2π so they can be compared directly.
                    Dim Angle1Point1Point2 As Double = System.Math.Atan2(YP1 - k, XP1 - h)
                    If (Angle1Point1Point2 < 0) Then
                        Angle1Point1Point2 += 2 * PI ' Translate to [0, 2*PI] range
                    End If
                    Dim Angle2Point1Point2 As Double = System.Math.Atan2(YP2 - k, XP2 - h)
                    If (Angle2Point1Point2 < 0) Then
                        Angle2Point1Point2 += 2 * PI ' Translate to [0, 2*PI] range
                    End If
                    Dim Angle2Point1Intersept As Double = System.Math.Atan2(y1 - k, x1 - h)
                    If (Angle2Point1Intersept < 0) Then
                        Angle2Point1Intersept += 2 * PI ' Translate to [0, 2*PI] range
                    End If


                    'Angle2Point1Point2 must be greater than Angle1Point1Point2 because we are going clock wise.
                    If (Angle2Point1Intersept > Math.Max(Angle2Point1Point2, Angle1Point1Point2) Or Angle2Point1Intersept < Math.Min(Angle2Point1Point2, Angle1Point1Point2)) Then
                        ' The helper angle lies outside the span between the two end angles, so
                        ' the arc goes the other way around, covering 2π minus their difference.
                        ' There are 358 interior samples, and the final step reaches point2.
                        Dim countNumOfpoints As Integer = 359

                        For i3 = 1 To (countNumOfpoints - 1)
                            Dim MoveClockwise As Double = 1 'counter clockwise

                            ' Steps downward when point2's angle is the larger one. For example,
                            ' end angles 0.5 and 5.5 give a span of about 1.283, so the samples
                            ' run from about 0.496 down to about -0.780, just short of 5.5 − 2π.
                            If (Angle2Point1Point2 > Angle1Point1Point2) Then
                                MoveClockwise = -1

                            End If
                            Dim singleAngle As Double = Angle1Point1Point2 _
+ (MoveClockwise * i3 / countNumOfpoints) * (2 * PI - System.Math.Abs(Angle2Point1Point2 - Angle1Point1Point2))
                            midp.X = h + Cos(singleAngle) * Radius
                            midp.Y = k + Sin(singleAngle) * Radius

                            SinglePoint.Add(midp.Clone)

                        Next
                        midp.X = XP2
                        midp.Y = YP2

                        SinglePoint.Add(midp.Clone)
                    Else

                        ' The helper angle lies between the end angles, so the arc interpolates
                        ' straight from Point1's angle to point2's angle, again with 358 interior
                        ' samples.
                        Dim overChange As Integer = 359
                        For i4 = 1 To (overChange - 1)
                            Dim singleAngle As Double = Angle1Point1Point2 + _
i4 / overChange * (Angle2Point1Point2 - Angle1Point1Point2)
                            midp.X = h + Cos(singleAngle) * Radius
                            midp.Y = k + Math.Sin(singleAngle) * Radius
                            SinglePoint.Add(midp.Clone)
                        Next
                        ' point2 is appended exactly, so the list holds 360 points before
                        ' ModifyArcsWidth.
                        midp.X = XP2
                        midp.Y = YP2

                        SinglePoint.Add(midp.Clone)

                    End If

                    NewSinglePoint = ModifyArcsWidth(SinglePoint, Width, EquallyAdjust)
                    Return NewSinglePoint

                End If

            Else

                ' The centre does not project onto the chord, so no arc is drawn. Only the chord
                ' midpoint is passed on, without Point1 or point2.
                midp.X = (XP1 + XP2) / 2
                midp.Y = (YP1 + YP2) / 2
                SinglePoint.Add(midp.Clone)

                NewSinglePoint = ModifyArcsWidth(SinglePoint, Width, EquallyAdjust)

                Return NewSinglePoint
            End If

        End Function
    End Class
End Module
End Namespace
