' Models one piece of a 2D outline as an end point (x, y) that is reached from the previous
' piece's end, passed in as xo, yo, along either a straight line or a circular arc. addxy turns
' the piece into points. For an arc it goes through ArcPoints, which finds the circle either from
' three points (start, xint/yint, end) or from a "Center" hint on the chord's perpendicular
' bisector, then samples roughly every 15 degrees with at least 7 steps. isInsideSegment wraps a
' line in a rectangle and tests a point with RayCasting, which counts the hits that
' SegmentsIntersecting reports using cross2D. The constructors set type and SegmentSetter,
' ArcPoints may reset SegmentSetter, and GetVals and copyme read them back, while WriteToXML and
' ReadFromXML persist the coordinates, type and arc fields.
Imports DEEPEX2014
Imports System.Xml

Namespace DEEPEX2014
Public Class userSegment
    Public x, y As Double
    ''' <summary>
    ''' Chooses how ArcPoints reads xint, yint: "3points" takes it as a point on the arc and
    ''' "Center" as a hint for the centre; with any other value ArcPoints adds nothing.
    ''' </summary>
    Public Arcsetter As String = "3points"
    ''' <summary>
    ''' Compared with type_line and type_arc; it decides which constructor copyme uses and whether
    ''' addxy and isInsideSegment treat the piece as a line or an arc.
    ''' </summary>
    Public type As Integer = 0 'Line

    Public returnlist As New List(Of Double)

    Public Const type_line As Integer = 0
    Public Const type_arc As Integer = 1
    ''' <summary>
    ''' Third point of a three-point arc, or the centre hint in "Center" mode; scaled by updateUnits
    ''' and persisted by the XML methods.
    ''' </summary>
    Public xint, yint As Double
    ''' <summary>
    ''' Copies of xint, yint made by the five-argument constructor and read by GetVals; ReadFromXML
    ''' sets xint and yint but not these.
    ''' </summary>
    Public getvalsxint As Double = 0.0#
    Public getvalsyint As Double = 0.0#

    ''' <summary>
    ''' Set to "Line" or "Arc3points" by the constructors, and to "Arc3points" or "ArcCenter" by
    ''' ArcPoints according to Arcsetter, so a "Center" arc reports kind 2 from GetVals only after
    ''' ArcPoints has run.
    ''' </summary>
    Public SegmentSetter As String = ""
    Public Radius As Double
    Public arcAboveLine As Boolean
    Public centerAboveLine As Boolean

    ''' <summary>
    ''' Circle data used only by inarc; ArcPoints computes its own local Rarc and centre and leaves
    ''' these fields unchanged.
    ''' </summary>
    Public Rarc, Xcarc, Ycarc As Double


    'line
    Public Sub New(x As Double, y As Double)
        SegmentSetter = ""
        SegmentSetter = "Line"
        Me.x = x
        Me.y = y
        type = 0
    End Sub
    'arc
    Public Sub New(x As Double, y As Double, Rarc As Double, Xcarc As Double, Ycarc As Double)
        ' Arcs built this way keep xint, yint at 0 and Arcsetter at "3points", so ArcPoints would
        ' take the origin as the intermediate point; the given radius and centre serve inarc.
        SegmentSetter = ""
        SegmentSetter = "Arc3points"
        Me.x = x
        Me.y = y

        type = 1
        Me.Rarc = Rarc

        Me.Xcarc = Xcarc
        Me.Ycarc = Ycarc
    End Sub
    ''' <summary>
    ''' Multiplies every stored length by convL, e.g. convL = 2 turns x = 1.5 into 3; convL itself
    ''' is left unchanged despite ByRef.
    ''' </summary>
    Public Sub updateUnits(ByRef convL As Double)
        x *= convL
        y *= convL
        Rarc *= convL
        Xcarc *= convL
        Ycarc *= convL
        xint *= convL
        yint *= convL
        Radius *= convL
        getvalsxint *= convL
        getvalsyint *= convL
    End Sub

    Public Sub New(x As Double, y As Double, xint As Double, yint As Double, Arcsetter As String)
        SegmentSetter = ""
        SegmentSetter = "Arc3points"
        Me.x = x
        Me.y = y
        Me.xint = xint
        Me.yint = yint

        Me.Arcsetter = Arcsetter

        type = 1
        getvalsxint = xint
        getvalsyint = yint
    End Sub

    ''' <summary>
    ''' The first value codes the kind: 0 for a line, 1 for a three-point arc, 2 for anything else;
    ''' arcs add getvalsxint and getvalsyint. returnlist is replaced with a new list on each
    ''' call.
    ''' </summary>
    Public Function GetVals()
        returnlist = New List(Of Double)
        If SegmentSetter = "Line" Then
            returnlist.Add(0)
            Return returnlist
        ElseIf SegmentSetter = "Arc3points" Then
            returnlist.Add(1)
            returnlist.Add(getvalsxint)
            returnlist.Add(getvalsyint)
            Return returnlist
        Else
            returnlist.Add(2)
            returnlist.Add(getvalsxint)
            returnlist.Add(getvalsyint)
            Return returnlist
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the piece through the constructor that matches type, so a line copy gets
    ''' SegmentSetter "Line" and an arc copy gets "Arc3points" with its xint, yint and Arcsetter,
    ''' then copies the circle fields used by inarc.
    ''' </summary>
    Public Function copyme()
        Dim dummy As userSegment

        If type = 0 Then
            dummy = New userSegment(x, y)
        ElseIf type = 1 Then
            dummy = New userSegment(x, y, xint, yint, Arcsetter)
        End If
        dummy.Rarc = Rarc
        dummy.Xcarc = Xcarc
        dummy.Ycarc = Ycarc
        Return dummy
    End Function

    ''' <summary>
    ''' Writes one userSegment element with an ID attribute and one child per field; numbers become
    ''' text by implicit conversion, and getvalsxint, getvalsyint and SegmentSetter are not written.
    ''' </summary>
    Public Sub WriteToXML(ByRef v As XmlWriter, ByRef ID As String)
        v.WriteStartElement("userSegment")
        v.WriteAttributeString("ID", ID)

        v.WriteElementString("x", x)
        v.WriteElementString("y", y)
        v.WriteElementString("xint", xint)
        v.WriteElementString("yint", yint)

        v.WriteElementString("type", type)
        v.WriteElementString("Arcsetter", Arcsetter)

        v.WriteElementString("Rarc", Rarc)
        v.WriteElementString("Xcarc", Xcarc)
        v.WriteElementString("Ycarc", Ycarc)
        v.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Expects the child nodes of an element written by WriteToXML; each known name sets its field
    ''' from the text by implicit conversion, unknown names are skipped and missing ones keep their
    ''' current values.
    ''' </summary>
    Public Sub ReadFromXML(ByRef xl As XmlNodeList)
        Dim xdn As XmlNode
        For Each xdn In xl
            Select Case xdn.LocalName
                Case "x"
                    Me.x = xdn.InnerText
                Case "y"
                    Me.y = xdn.InnerText
                Case "xint"
                    Me.xint = xdn.InnerText
                Case "yint"
                    Me.yint = xdn.InnerText
                Case "type"
                    Me.type = xdn.InnerText
                Case "Arcsetter"
                    Me.Arcsetter = xdn.InnerText
                Case "Rarc"
                    Me.Rarc = xdn.InnerText
                Case "Xcarc"
                    Me.Xcarc = xdn.InnerText
                Case "Ycarc"
                    Me.Ycarc = xdn.InnerText

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Appends this piece's points after the previous point (xo, yo), which defaults to the origin:
    ''' one point for a line, the sampled arc for an arc, nothing for any other type; the start
    ''' point itself is never appended.
    ''' </summary>
    Public Sub addxy(ByRef xl As List(Of Double), ByRef yl As List(Of Double), Optional ByRef xo As Double = 0.0#, Optional ByRef yo As Double = 0.0#)
        If type = type_line Then
            xl.Add(Me.x)
            yl.Add(Me.y)
        ElseIf type = type_arc Then
            ArcPoints(xo, yo, xl, yl)
        End If
    End Sub

    ''' <summary>
    ''' Samples the arc from (xo, yo) to (x, y) into xl, yl, finishing with (x, y) exactly and never
    ''' adding (xo, yo); when no usable circle is found it adds only the chord midpoint.
    ''' </summary>
    Public Sub ArcPoints(ByRef xo As Double, ByRef yo As Double, ByRef xl As List(Of Double), ByRef yl As List(Of Double))
        If Arcsetter = "3points" Then

            SegmentSetter = "Arc3points"


            ' A to F form A*xc + B*yc = E and C*xc + D*yc = F, which say the centre is as far from
            ' (xo, yo) as from each other point; they are solved by Cramer's rule. For start
            ' (1,0), xint/yint (0,1) and end (-1,0): A = 4, B = 0, C = 2, D = -2, E = F = 0, det =
            ' -8, centre (0,0), radius 1.
            Dim A As Double = 2 * (xo - Me.x)
            Dim B As Double = 2 * (yo - Me.y)
            Dim C As Double = 2 * (xo - Me.xint)
            Dim D As Double = 2 * (yo - Me.yint)

            Dim E As Double = xo ^ 2 - Me.x ^ 2 + yo ^ 2 - Me.y ^ 2
            Dim F As Double = xo ^ 2 - Me.xint ^ 2 + yo ^ 2 - Me.yint ^ 2

            Dim det As Double = A * D - B * C
            Dim xc As Double = (E * D - B * F) / det
            Dim yc As Double = (A * F - C * E) / det

            Dim Rarc As Double = Math.Sqrt((xo - xc) ^ 2 + (yo - yc) ^ 2)

            ' Collinear points make det zero. Double then gives NaN or Infinity, and the arc falls
            ' back to the chord midpoint.
            If Double.IsNaN(Rarc) Or Double.IsInfinity(Rarc) Then
                xl.Add((xo + Me.x) / 2)
                yl.Add((yo + Me.y) / 2)
                Return
            End If
            ' The three angles are moved into [0, 2π) so they can be ordered; in the example ang0
            ' = 0, ang1 = π, ang2 = π/2.
            Dim ang0, ang1, ang2 As Double
            ang0 = Math.Atan2((yo - yc), (xo - xc))
            If ang0 < 0 Then
                ang0 = ang0 + 2 * Math.PI
            End If
            ang1 = Math.Atan2((Me.y - yc), (Me.x - xc))
            If ang1 < 0 Then
                ang1 = ang1 + 2 * Math.PI
            End If
            ang2 = Math.Atan2((Me.yint - yc), (Me.xint - xc))
            If ang2 < 0 Then
                ang2 = ang2 + 2 * Math.PI
            End If
            ' If the intermediate angle lies outside the range between the start and end angles,
            ' the arc runs the long way round, sweeping 2π minus their difference, and sd turns
            ' the sweep away from that range. With xint, yint = (0,-1), ang2 = 3π/2 and the points
            ' pass through the lower half.
            If ang2 > Math.Max(ang1, ang0) Or ang2 < Math.Min(ang1, ang0) Then
                ' Step count is the sweep in degrees divided by 15 and rounded up, but at least 7;
                ' because the divisor is 3.14, a half circle gives just over 12, so 13 steps.
                Dim ipt As Integer = CInt(Math.Max(7, Math.Ceiling((2 * Math.PI - Math.Abs(ang1 - ang0)) / 2 / 3.14 * 360 / 15)))
                ' Only the ipt - 1 inner points are computed; (x, y) is appended after the loop,
                ' so the last point is exactly the stored end rather than a value from cosine and
                ' sine.
                For ii As Integer = 1 To ipt - 1
                    Dim sd As Double = 1.0#
                    If ang1 > ang0 Then sd = -1.0#
                    Dim ang As Double = ang0 + sd * ii / ipt * (2 * Math.PI - Math.Abs((ang1 - ang0)))
                    xl.Add(xc + Math.Cos(ang) * Rarc)
                    yl.Add(yc + Math.Sin(ang) * Rarc)
                Next
                xl.Add(Me.x)
                yl.Add(Me.y)
            Else
                ' Short way round: the angle steps linearly from ang0 to ang1; in the example ipt
                ' = 13 and the points sit at ii·π/13 for ii = 1 to 12.
                Dim ipt As Integer = CInt(Math.Max(7, Math.Ceiling((Math.Abs(ang1 - ang0)) / 2 / 3.14 * 360 / 15)))
                For ii As Integer = 1 To ipt - 1
                    Dim ang As Double = ang0 + ii / ipt * (ang1 - ang0)
                    xl.Add(xc + Math.Cos(ang) * Rarc)
                    yl.Add(yc + Math.Sin(ang) * Rarc)
                Next
                xl.Add(Me.x)
                yl.Add(Me.y)
            End If
        ElseIf Arcsetter = "Center" Then
            ' The centre is placed on the perpendicular bisector of the chord from (xo, yo) to (x,
            ' y), taking one coordinate from xint, yint; the arc is drawn toward the point (xmax,
            ' ymax) where that bisector meets the circle.
            SegmentSetter = "ArcCenter"

            Dim xc As Double
            Dim yc As Double
            Dim discriminant As Double
            Dim mc As Double
            Dim Rarc As Double
            ' mc and bc give the bisector y = mc*x + bc through the chord midpoint; for a
            ' horizontal chord mc stays 0 and for a vertical one it comes out 0, and both cases
            ' are replaced below.
            If Not Me.y = yo Then
                mc = -(Me.x - xo) / (Me.y - yo)

            End If
            Dim xmax As Double
            Dim ymax As Double
            Dim bc As Double

            bc = (Me.y + yo) / 2 - (mc * ((xo + Me.x) / 2))

            ' Squared lengths for the law of cosines: the test passes only when neither angle at
            ' the chord's ends toward xint, yint is obtuse, i.e. the hint projects onto the chord;
            ' otherwise only the chord midpoint is added.
            Dim lmaxr As Double = (xint - Me.x) ^ 2 + (yint - Me.y) ^ 2
            Dim lmaxo As Double = (xint - xo) ^ 2 + (yint - yo) ^ 2
            Dim rp2 As Double = (Me.x - xo) ^ 2 + (Me.y - yo) ^ 2


            If lmaxr <= rp2 + lmaxo And lmaxo <= rp2 + lmaxr Then
                'end check in cirlce
                'method to find center is not linear
                'numeric checks for each
                If Math.Abs(xint - ((Me.x + xo) / 2)) > Math.Abs(yint - ((Me.y + yo) / 2)) Then 'points out on the right sides
                    ' The hint fixes xc when it lies farther from the chord midpoint horizontally
                    ' than vertically, and yc otherwise; the bisector gives the other coordinate.
                    xc = xint
                    yc = xint * mc + bc
                Else
                    xc = (yint - bc) / mc
                    yc = yint
                End If
                Rarc = Math.Sqrt((xo - xc) ^ 2 + (yo - yc) ^ 2)

                ' Horizontal chord: the centre takes the midpoint's x and the hint's y, and ymax
                ' is one radius from the centre toward the chord. Example: chord (-1,0) to (1,0)
                ' with hint y = -1 gives centre (0,-1), radius √2, ymax = √2 - 1.
                If Me.y = yo Then
                    xmax = (Me.x + xo) / 2
                    yc = yint
                    xc = (Me.x + xo) / 2
                    Rarc = Math.Sqrt((xo - xc) ^ 2 + (yo - yc) ^ 2)

                    If yc >= Me.y Then
                        ymax = yc - Rarc
                    Else
                        ymax = yc + Rarc
                    End If
                ElseIf Me.x = xo Then
                    ' Vertical chord: the centre takes the hint's x and the midpoint's y, and xmax
                    ' is one radius from the centre toward the chord.
                    ymax = (Me.y + yo) / 2
                    xc = xint
                    yc = (Me.y + yo) / 2
                    Rarc = Math.Sqrt((xo - xc) ^ 2 + (yo - yc) ^ 2)
                    If xint >= Me.x Then
                        xmax = xc - Rarc
                    Else
                        xmax = xc + Rarc
                    End If
                Else
                    ' General case: (xmax, ymax) solves the bisector against the circle as a
                    ' quadratic in x, taking the root on the chord midpoint's side of xc; that
                    ' point is the middle of the shorter arc.
                    If xc < (Me.x + xo) / 2 Then
                        discriminant = ((2 * mc * bc) - (2 * mc * yc) - (2 * xc)) ^ 2 - 4 * ((mc) ^ 2 + 1) * (bc ^ 2 + -2 * bc * yc + yc ^ 2 + xc ^ 2 - Rarc ^ 2)
                        xmax = (-((2 * mc * bc) - (2 * mc * yc) - (2 * xc)) + Math.Sqrt(discriminant)) / (2 * ((mc) ^ 2 + 1))
                        ymax = mc * xmax + bc
                    ElseIf xc >= (Me.x + xo) / 2 Then
                        discriminant = ((2 * mc * bc) - (2 * mc * yc) - (2 * xc)) ^ 2 - 4 * ((mc) ^ 2 + 1) * (bc ^ 2 + -2 * bc * yc + yc ^ 2 + xc ^ 2 - Rarc ^ 2)
                        xmax = (-((2 * mc * bc) - (2 * mc * yc) - (2 * xc)) - Math.Sqrt(discriminant)) / (2 * ((mc) ^ 2 + 1))
                        ymax = mc * xmax + bc
                    End If
                End If
                Dim A As Double = 2 * (xo - Me.x)
                Dim B As Double = 2 * (yo - Me.y)
                Dim C As Double = 2 * (xo - xmax)
                Dim D As Double = 2 * (yo - ymax)
                Dim E As Double = xo ^ 2 - Me.x ^ 2 + yo ^ 2 - Me.y ^ 2
                Dim F As Double = xo ^ 2 - xmax ^ 2 + yo ^ 2 - ymax ^ 2

                If Double.IsNaN(Rarc) Or Double.IsInfinity(Rarc) Then
                    xl.Add((xo + Me.x) / 2)
                    yl.Add((yo + Me.y) / 2)
                    Return
                End If

                Dim ang0, ang1, ang2 As Double
                ang0 = Math.Atan2((yo - yc), (xo - xc))
                If ang0 < 0 Then
                    ang0 = ang0 + 2 * Math.PI
                End If
                ang1 = Math.Atan2((Me.y - yc), (Me.x - xc))
                If ang1 < 0 Then
                    ang1 = ang1 + 2 * Math.PI
                End If
                ' ang2 comes from (xmax, ymax) rather than from the hint, so the same
                ' short-or-long test as in the three-point branch draws the shorter arc.
                ang2 = Math.Atan2((ymax - yc), (xmax - xc))
                If ang2 < 0 Then
                    ang2 = ang2 + 2 * Math.PI
                End If
                If ang2 > Math.Max(ang1, ang0) Or ang2 < Math.Min(ang1, ang0) Then
                    Dim ipt As Integer = CInt(Math.Max(7, Math.Ceiling((2 * Math.PI - Math.Abs(ang1 - ang0)) / 2 / 3.14 * 360 / 15)))
                    For ii As Integer = 1 To ipt - 1
                        Dim sd As Double = 1.0#
                        If ang1 > ang0 Then sd = -1.0#
                        Dim ang As Double = ang0 + sd * ii / ipt * (2 * Math.PI - Math.Abs((ang1 - ang0)))
                        xl.Add(xc + Math.Cos(ang) * Rarc)
                        yl.Add(yc + Math.Sin(ang) * Rarc)
                    Next
                    xl.Add(Me.x)
                    yl.Add(Me.y)
                Else
                    Dim ipt As Integer = CInt(Math.Max(7, Math.Ceiling((Math.Abs(ang1 - ang0)) / 2 / 3.14 * 360 / 15)))
                    For ii As Integer = 1 To ipt - 1
                        Dim ang As Double = ang0 + ii / ipt * (ang1 - ang0)
                        xl.Add(xc + Math.Cos(ang) * Rarc)
                        yl.Add(yc + Math.Sin(ang) * Rarc)
                    Next
                    xl.Add(Me.x)
                    yl.Add(Me.y)
                End If
            Else
                xl.Add((xo + Me.x) / 2)
                yl.Add((yo + Me.y) / 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when (x, y) is within 1e-6 of the full circle of radius Rarc about (Xcarc, Ycarc),
    ''' whatever its angle; a zero radius always gives False.
    ''' </summary>
    Public Function inarc(x As Double, y As Double)
        If Rarc = 0.0# Then
            Return False
        Else
            If Math.Abs(Math.Sqrt((x - Xcarc) ^ 2 + (y - Ycarc) ^ 2) - Rarc) < 0.000001 Then
                If Math.Abs(Math.Sqrt((x - Xcarc) ^ 2 + (y - Ycarc) ^ 2) - Rarc) < 0.000001 Then Return True
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' For a line, builds a closed rectangle reaching width to each side of the line from (xo, yo)
    ''' to (x, y) and asks RayCasting about (xp, yp). Example: (0,0) to (10,0) with width 1 gives
    ''' (0,-1), (0,1), (10,1), (10,-1) and back to (0,-1).
    ''' </summary>
    Public Function isInsideSegment(xo As Double, yo As Double, xp As Double, yp As Double, width As Double)
        If type = type_line Then 'line
            Dim xmax2, ymax2, xmax1, ymax1, lxmax, lymax, lxmax1, lymax1, mperp, b2, sqtxt As Double
            Dim xl, yl As New List(Of Double)
            If yo = Me.y Then 'horizontal line
                xmax2 = xo
                xmax1 = xo
                lxmax = Me.x
                lxmax1 = Me.x
                ymax2 = yo - width
                ymax1 = yo + width
                lymax = Me.y + width
                lymax1 = Me.y - width

            ElseIf xo = Me.x Then 'vertical
                xmax2 = Me.x - width
                xmax1 = Me.x + width
                lxmax = xo + width
                lxmax1 = xo - width
                ymax2 = Me.y
                ymax1 = Me.y
                lymax = yo
                lymax1 = yo
            Else 'beam on an angle
                ' mperp is the slope perpendicular to the line; each quadratic meets that
                ' perpendicular through one end with a circle of radius width about that end,
                ' giving the two corners at that end.
                mperp = -1.0 * (Me.x - xo) / (Me.y - yo)
                b2 = yo - (mperp) * xo
                sqtxt = (2 * mperp * b2 - 2 * mperp * yo - 2 * xo) ^ 2 - (4 * ((mperp) ^ 2 + 1) * (b2 ^ 2 - 2 * b2 * yo + yo ^ 2 + xo ^ 2 - width ^ 2))

                xmax2 = (-(2 * mperp * b2 - 2 * mperp * yo - 2 * xo) + (Math.Sqrt(sqtxt))) / (2 * ((mperp) ^ 2 + 1))
                ymax2 = mperp * xmax2 + b2
                lxmax1 = (-(2 * mperp * b2 - 2 * mperp * yo - 2 * xo) - (Math.Sqrt(sqtxt))) / (2 * ((mperp) ^ 2 + 1))
                lymax1 = mperp * lxmax1 + b2

                'line from beam to node
                b2 = Me.y - (mperp) * Me.x
                sqtxt = (2 * mperp * b2 - 2 * mperp * Me.y - 2 * Me.x) ^ 2 - (4 * ((mperp) ^ 2 + 1) * (b2 ^ 2 - 2 * b2 * Me.y + Me.y ^ 2 + Me.x ^ 2 - width ^ 2))

                xmax1 = (-(2 * mperp * b2 - 2 * mperp * Me.y - 2 * Me.x) + (Math.Sqrt(sqtxt))) / (2 * ((mperp) ^ 2 + 1))
                ymax1 = mperp * xmax1 + b2
                lxmax = (-(2 * mperp * b2 - 2 * mperp * Me.y - 2 * Me.x) - (Math.Sqrt(sqtxt))) / (2 * ((mperp) ^ 2 + 1))
                lymax = mperp * lxmax + b2
            End If
            ' Corners go in the order + root at the start, + root at the end, − root at the end, −
            ' root at the start, so the outline does not cross itself; the repeated first corner
            ' closes it, since RayCasting only walks consecutive pairs.
            xl.Add(xmax2)
            yl.Add(ymax2)

            xl.Add(xmax1)
            yl.Add(ymax1)

            xl.Add(lxmax)
            yl.Add(lymax)

            xl.Add(lxmax1)
            yl.Add(lymax1)
            xl.Add(xmax2)
            yl.Add(ymax2)
            Return RayCasting(xp, yp, xl, yl)
        ElseIf type = type_arc Then
        End If
    End Function

    ''' <summary>
    ''' Odd-even test: a segment from a point beyond the polygon's largest x and y to (xp, yp) is
    ''' checked against each edge i to i+1, so the last vertex must repeat the first.
    ''' </summary>
    Public Function RayCasting(ByVal xp As Double, ByVal yp As Double, ByVal xpol As List(Of Double), ByVal ypol As List(Of Double))
        Dim xmax, ymax As Double
        ' These starting values bound the maxima from below. The maxima then grow by 17% and 6.3%
        ' of their size, and a zero becomes 1, so the ray starts outside the polygon's box; max x
        ' 10 and max y 1 give the origin (11.7, 1.063).
        xmax = -100000000.0#
        ymax = -100000000.0#


        For zz = 0 To xpol.Count - 1
            xmax = Math.Max(xmax, xpol(zz))
            ymax = Math.Max(ymax, ypol(zz))
        Next

        Dim j As Integer = 0

        xmax = xmax + Math.Abs(0.17 * xmax)
        ymax = ymax + Math.Abs(0.063 * ymax)

        If xmax = 0 Then xmax = 1.0#
        If ymax = 0 Then ymax = 1.0#
        For i = 0 To xpol.Count - 2

            Dim segskew As MeshSegment

            segskew = New MeshSegment(New MeshNode(0, xpol(i), ypol(i), 0), New MeshNode(0, xpol(i + 1), ypol(i + 1), 0))

            Dim segray As MeshSegment = New MeshSegment(New MeshNode(0, xmax, ymax, 0), New MeshNode(0, xp, yp, 0))


            Dim segvar1 = SegmentsIntersecting(segskew, segray)

            ' A ray through a vertex counts for an edge only when the edge's other end lies to the
            ' left of the ray. A point touching an edge or a vertex counts as inside at once.
            ' Proper crossings, code 3, are counted for the odd-even rule.
            If segvar1(0) = 2 AndAlso segvar1.Length = 3 AndAlso segvar1(1) = 2 Then
                ' Example: a hit at vertex i+1 (code {2,2,2}) makes k = i, the edge's other end;
                ' cross2D > 0 means that end lies counterclockwise from the ray direction as seen
                ' from the origin.
                Dim k As Integer = If(segvar1(2) = 2, i, i + 1)
                If cross2D(New MeshNode(0, xp - xmax, yp - ymax, 0), New MeshNode(0, xpol(k) - xmax, ypol(k) - ymax, 0)) > 0 Then j = j + 1
            ElseIf segvar1(0) = 1 Or segvar1(0) = 2 Then
                Return True
            ElseIf segvar1(0) = 3 Then
                j = j + 1
            End If
        Next
        If j Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Classifies how seg1 (a to b) meets seg2 (c to d). The first item is the kind: 0 for none,
    ''' parallel or identical, 1 for collinear, 2 for a touch at an end, 3 for a proper crossing
    ''' followed by its x and y. Integer and Double arrays are both returned, so callers read them
    ''' late-bound.
    ''' </summary>
    Public Function SegmentsIntersecting(seg1 As MeshSegment, seg2 As MeshSegment)

        Dim SMALL As Double = 0.0000001
        Dim a, b, c, d As MeshNode
        a = seg1.n1
        b = seg1.n2
        c = seg2.n1
        d = seg2.n2
        Dim u As New MeshNode(0, b.x - a.x, b.y - a.y, 0)
        Dim v As New MeshNode(0, d.x - c.x, d.y - c.y, 0)
        Dim w As New MeshNode(0, c.x - a.x, c.y - a.y, 0)

        ' Solves a + sI·u = c + tI·v with 2D cross products, where sI is the position along seg1
        ' and tI along seg2, 0 at the start and 1 at the end; when det is zero the divisions give
        ' infinities or NaN, but those cases return below before sI and tI are read.
        Dim det As Double = cross2D(u, v)
        Dim sI As Double = cross2D(w, v) / det
        Dim tI As Double = cross2D(w, u) / det
        If a.x = d.x And a.y = d.y And b.x = c.x And b.y = c.y Then 'same as coincident but flipped direction
            Return New Integer() {0}
        ElseIf a.x = c.x And a.y = c.y And b.x = d.x And b.y = d.y Then
            Return New Integer() {0}
        ElseIf Math.Abs(det) <= SMALL And Math.Abs(cross2D(w, u)) <= SMALL Then ' they are collinear or degenerate

            ' Collinear segments return 1 whether or not their ranges overlap.
            Return New Integer() {1}
        ElseIf Math.Abs(det) <= SMALL Then
            ' the segments are parallel

            Return New Integer() {0}
        End If
        ' the segments are skew and may intersect in a point
        Dim sIStr As Double = Math.Round(sI, 8)
        ' Rounding to 8 places snaps parameters within about 5e-9 of 0 or 1 onto the endpoint, so
        ' hits very close to a vertex are reported as touches.
        Dim tIStr As Double = Math.Round(tI, 8)

        ' Touch codes: {2} means both parameters are at ends; otherwise the second item says which
        ' segment is hit at an end (2 for seg1, 1 for seg2) and the third says which end (2 for
        ' the end, 1 for the start).
        If (sIStr = 1 Or sIStr = 0) And (tIStr = 1 Or tIStr = 0) Then
            Return New Integer() {2}
        ElseIf sIStr = 1 And (tIStr > 0 And tIStr < 1) Then 'endpoint of 2 is end of 1, but 1 goes through 2
            Return New Integer() {2, 2, 2}
        ElseIf sIStr = 0 And (tIStr > 0 And tIStr < 1) Then
            Return New Integer() {2, 2, 1}
        ElseIf tIStr = 1 And (sIStr > 0 And sIStr < 1) Then
            Return New Integer() {2, 1, 2}
        ElseIf tIStr = 0 And (sIStr > 0 And sIStr < 1) Then
            Return New Integer() {2, 1, 1}
        ElseIf det <> 0 And (sIStr >= 0 And sIStr <= 1) And (tIStr >= 0 And tIStr <= 1) Then
            Return New Double() {3, Math.Round((a.x + (sIStr * u.x)), 8), Math.Round((a.y + (sIStr * u.y)), 8)}
        Else
            Return New Integer() {0}
        End If

    End Function


    ''' <summary>
    ''' Z part of the cross product of two objects with x and y, read late-bound; it is positive
    ''' when v turns counterclockwise from u and zero when they are parallel.
    ''' </summary>
    Public Function cross2D(ByVal u, ByVal v)
        Return (u.x * v.y) - (u.y * v.x)
    End Function


End Class
End Namespace
