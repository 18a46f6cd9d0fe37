Namespace DEEPEX2014
Partial Public Class Tunnel_Wizard

    Inherits System.Windows.Forms.Form




#Region "SEMsectionRegion"
    ''' <summary>
    ''' Draws the side view for the step count chosen in CBX_SEM_SH_ExcSteps (index 0, 1 or 2), with
    ''' the tunnel centered on 0 and z running from -H_Lining/2 to H_Lining/2. Text boxes are
    ''' converted to Double where used, so an empty or non-numeric entry throws
    ''' InvalidCastException. Offsets written as n / scale get smaller in model units as scale
    ''' grows: with scale = 2, 30 / scale is 15.
    ''' </summary>
    Public Sub drawSEMsideHorseShoe(ByRef scale As Double, ByRef graphicssketch As graphicsSketch2D, ByRef widthL As Double)

        Dim H As Double = TXT_SEM_HS_H.Text
        Dim Hb As Double = TXT_SEM_HS_Hb.Text
        Dim H_Lining As Double = H + Hb

        Dim xp As New List(Of Double), zp As New List(Of Double)
        Dim penOutline As New Pen(Brushes.Black, 0.1)
        Dim penThickness As New Pen(Brushes.Black, 0.1)
        penThickness.DashStyle = Drawing2D.DashStyle.Dash

        'Excavate Horse shoe cutted into 3 parts, but only excavate the middle one to show the excavated shape
        'pay special attention, L is left---> L=-widthL/2

        If CBX_SEM_SH_ExcSteps.SelectedIndex = 0 Then 'one heading upside
            ' One heading starts at the bottom right and arcs up the right side to the top right.
            ' It then runs straight to the top left and the bottom left, and the polygon closes
            ' back to the start.
            xp.Add(widthL / 2) : zp.Add(-H_Lining / 2)
            ' The middle point sits 5% beyond the right edge, which bends the arc outward.
            ' Get3pointArc does not append the start point, which is why it is added on the line
            ' above.
            Get3pointArc(xp, zp, widthL / 2, -H_Lining / 2, widthL / 2, H_Lining / 2, 1.05 * widthL / 2, 0.5 * H_Lining / 2) 'arc
            xp.Add(-widthL / 2) : zp.Add(H_Lining / 2)
            xp.Add(-widthL / 2) : zp.Add(-H_Lining / 2)
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 1 Then
            'horizontal excavation  level 1
            xp.Add(widthL / 2) : zp.Add(H_Lining / 2)
            ' Two headings: a step at x = 0 whose floor lies TXT_SEM_Seq_s_h1 below the top, and
            ' the 5 / scale shift slants each step face. With H_Lining = 10 and s_h1 = 4 the step
            ' is at z = 1.
            xp.Add(widthL / 2 - 5 / scale) : zp.Add(H_Lining / 2 - TXT_SEM_Seq_s_h1.Text)
            xp.Add(0) : zp.Add(H_Lining / 2 - TXT_SEM_Seq_s_h1.Text)
            xp.Add(0 - 5 / scale) : zp.Add(-H_Lining / 2)
            xp.Add(-widthL / 2) : zp.Add(-H_Lining / 2)
            xp.Add(-widthL / 2) : zp.Add(H_Lining / 2)

        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 2 Then

            ' Three headings: steps at x = widthL/6 and -widthL/6, at depths d_h1 and d_h2, both
            ' measured down from the top edge.
            xp.Add(widthL / 2) : zp.Add(H_Lining / 2)
            xp.Add(widthL / 2 - 5 / scale) : zp.Add(H_Lining / 2 - TXT_SEM_Seq_d_h1.Text)
            xp.Add(widthL / 6) : zp.Add(H_Lining / 2 - TXT_SEM_Seq_d_h1.Text)
            xp.Add(widthL / 6 - 5 / scale) : zp.Add(H_Lining / 2 - TXT_SEM_Seq_d_h2.Text)
            xp.Add(-widthL / 6) : zp.Add(H_Lining / 2 - TXT_SEM_Seq_d_h2.Text)
            xp.Add(-widthL / 6 - 5 / scale) : zp.Add(-H_Lining / 2)
            xp.Add(-widthL / 2) : zp.Add(-H_Lining / 2)
            xp.Add(-widthL / 2) : zp.Add(H_Lining / 2)

        End If
        ' With no step count selected (SelectedIndex -1) the point lists are still empty here.
        graphicssketch.drawFillPolygon(penOutline, Brushes.White, xp, zp, scale, 0, 0)

        'horizontal excavation
        If CBX_SEM_SH_ExcSteps.SelectedIndex = 0 Then
            'dimentions
            Dim yy As Double = -30 / scale
            ' The 3 / scale offset is half the 6 / scale bar height used below.
            Dim zz As Double = H_Lining / 2 - 3 / scale

            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL - 60 / scale, 6 / scale, scale, scale, yy, zz, True)
            zz = -H_Lining / 2 + 3 / scale
            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL - 60 / scale, 6 / scale, scale, scale, yy, zz, True)

            'dimentions
            graphicssketch.drawline(penThickness, widthL / 2 - 30 / scale, widthL / 2 - 30 / scale, H_Lining / 2 + 30 / scale, -H_Lining / 2 - 10 / scale, scale, scale)
            graphicssketch.drawString(widthL / 2 - 30 / scale, -H_Lining / 2 - 20 / scale, "stage i+1:", scale)
            graphicssketch.drawString(widthL / 2 - 30 / scale, -H_Lining / 2 - 20 / scale - 12 / scale, "Total excavaction, PD=%", scale)

            graphicssketch.drawline(penThickness, -30 / scale, -30 / scale, H_Lining / 2 + 30 / scale, -H_Lining / 2 - 10 / scale, scale, scale)

            graphicssketch.drawString(-30 / scale, -H_Lining / 2 - 20 / scale, "stage i+2:", scale)
            graphicssketch.drawString(-30 / scale, -H_Lining / 2 - 20 / scale - 12 / scale, "support construction", scale)
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 1 Then
            Dim yy As Double = -30 / scale
            Dim zz As Double = H_Lining / 2 - 3 / scale
            'dimentions
            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL - 60 / scale, 6 / scale, scale, scale, yy, zz, True)

            yy = widthL / 4 - 30 / scale : zz = H_Lining / 2 - TXT_SEM_Seq_s_h1.Text + 3 / scale
            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL / 2 - 60 / scale, 6 / scale, scale, scale, yy, zz, True)

            yy = -widthL / 4 - 30 / scale : zz = -H_Lining / 2 + 3 / scale
            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL / 2 - 60 / scale, 6 / scale, scale, scale, yy, zz, True)

            graphicssketch.drawline(penThickness, widthL / 2 - 30 / scale, widthL / 2 - 30 / scale, H_Lining / 2 + 30 / scale, H_Lining / 2 - TXT_SEM_Seq_s_h1.Text - 10 / scale, scale, scale)
            graphicssketch.drawString(widthL / 2 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_s_h1.Text - 20 / scale, "stage i+1:", scale)
            graphicssketch.drawString(widthL / 2 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_s_h1.Text - 20 / scale - 12 / scale, "Top Heading exc., PD%", scale)

            graphicssketch.drawline(penThickness, widthL / 4 - 30 / scale, widthL / 4 - 30 / scale, H_Lining / 2 + 30 / scale, H_Lining / 2 - TXT_SEM_Seq_s_h1.Text - 10 / scale, scale, scale)
            graphicssketch.drawString(widthL / 4 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_s_h1.Text - 20 / scale, "stage i+2:", scale)
            graphicssketch.drawString(widthL / 4 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_s_h1.Text - 20 / scale - 12 / scale, " lining cons.", scale)

            graphicssketch.drawline(penThickness, -30 / scale, -30 / scale, H_Lining / 2 + 30 / scale, -H_Lining / 2 - 10 / scale, scale, scale)
            graphicssketch.drawString(-30 / scale, -H_Lining / 2 - 20 / scale, "stage i+3:", scale)
            graphicssketch.drawString(-30 / scale, -H_Lining / 2 - 20 / scale - 12 / scale, "Invert exc., PD%", scale)

            graphicssketch.drawline(penThickness, -widthL / 4 - 30 / scale, -widthL / 4 - 30 / scale, H_Lining / 2 + 30 / scale, -H_Lining / 2 - 10 / scale, scale, scale)
            graphicssketch.drawString(-widthL / 4 - 30 / scale, -H_Lining / 2 - 20 / scale, "stage i+4:", scale)
            graphicssketch.drawString(-widthL / 4 - 30 / scale, -H_Lining / 2 - 20 / scale - 12 / scale, "Lining const.", scale)

        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 2 Then
            Dim yy As Double = -30 / scale
            Dim zz As Double = H_Lining / 2 - 3 / scale
            'dimentions
            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL - 60 / scale, 6 / scale, scale, scale, yy, zz, True)

            yy = widthL / 3 - 30 / scale : zz = H_Lining / 2 - TXT_SEM_Seq_d_h1.Text + 3 / scale
            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL / 3 - 60 / scale, 6 / scale, scale, scale, yy, zz, True)

            yy = -widthL / 3 - 30 / scale : zz = -H_Lining / 2 + 3 / scale
            graphicssketch.drawFillRectangular(penOutline, Brushes.Gray, widthL / 3 - 60 / scale, 6 / scale, scale, scale, yy, zz, True)

            graphicssketch.drawline(penThickness, widthL / 2 - 30 / scale, widthL / 2 - 30 / scale, H_Lining / 2 + 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h1.Text - 10 / scale, scale, scale)
            graphicssketch.drawString(widthL / 2 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h1.Text - 20 / scale, "stage i+1:", scale)
            graphicssketch.drawString(widthL / 2 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h1.Text - 20 / scale - 12 / scale, "Heading exc., PD%", scale)

            graphicssketch.drawline(penThickness, widthL / 3 - 30 / scale, widthL / 3 - 30 / scale, H_Lining / 2 + 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h1.Text - 10 / scale, scale, scale)
            graphicssketch.drawString(widthL / 3 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h1.Text - 20 / scale, "stage i+2:", scale)
            graphicssketch.drawString(widthL / 3 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h1.Text - 20 / scale - 12 / scale, "support const.", scale)

            graphicssketch.drawline(penThickness, widthL / 6 - 30 / scale, widthL / 6 - 30 / scale, H_Lining / 2 + 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h2.Text - 10 / scale, scale, scale)
            graphicssketch.drawString(widthL / 6 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h2.Text - 20 / scale, "stage i+3:", scale)
            graphicssketch.drawString(widthL / 6 - 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h2.Text - 20 / scale - 12 / scale, "bench exc., PD%", scale)

            graphicssketch.drawline(penThickness, -30 / scale, -30 / scale, H_Lining / 2 + 30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h2.Text - 10 / scale, scale, scale)
            graphicssketch.drawString(-30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h2.Text - 20 / scale, "stage i+4:", scale)
            graphicssketch.drawString(-30 / scale, H_Lining / 2 - TXT_SEM_Seq_d_h2.Text - 20 / scale - 12 / scale, "support const.", scale)

            graphicssketch.drawline(penThickness, -widthL / 6 - 30 / scale, -widthL / 6 - 30 / scale, H_Lining / 2 + 30 / scale, -H_Lining / 2 - 10 / scale, scale, scale)
            graphicssketch.drawString(-widthL / 6 - 30 / scale, -H_Lining / 2 - 20 / scale, "stage i+5:", scale)
            graphicssketch.drawString(-widthL / 6 - 30 / scale, -H_Lining / 2 - 20 / scale - 12 / scale, "invert exc.  PD%", scale)

            graphicssketch.drawline(penThickness, -widthL / 3 - 30 / scale, -widthL / 3 - 30 / scale, H_Lining / 2 + 30 / scale, -H_Lining / 2 - 10 / scale, scale, scale)
            graphicssketch.drawString(-widthL / 3 - 30 / scale, -H_Lining / 2 - 20 / scale, "stage i+6:", scale)
            graphicssketch.drawString(-widthL / 3 - 30 / scale, -H_Lining / 2 - 20 / scale - 12 / scale, "support const.", scale)

        End If

        'rockbolts
        If CHK_useRockbolts.Checked = True Then
            'number of rockbolts
            Dim NbD As Integer = CInt((widthL - 30 / scale) / TXT_SEM_Srb.Text)
            'distance between them in y direction

            Dim penBolt As New Pen(Brushes.Black, 0.3)
            For i As Integer = 0 To NbD - 1
                ' NbD uses CInt, which rounds halves to even: widthL = 20, 30 / scale = 1 and Srb
                ' = 2 give 9.5, so 10 bolts. Bolts start 30 / scale in from the right edge, step
                ' left by Srb and rise Lrb above the crown. An NbD of 0 draws none. An Srb of 0
                ' makes the quotient infinite, and CInt then throws OverflowException.
                graphicssketch.drawline(penBolt, widthL / 2 - 30 / scale - i * TXT_SEM_Srb.Text, widthL / 2 - 30 / scale - i * TXT_SEM_Srb.Text, H_Lining / 2, H_Lining / 2 + TXT_SEM_Lrb.Text, scale, scale)
            Next

            ' The label is rounded to RoundDX decimals, and the dimension spans the first bolt
            ' spacing at the right.
            Dim st As String = "Srb=" & Math.Round(CDbl(TXT_SEM_Srb.Text), Project3D.GeneralInfo.RoundDX) & Project3D.GeneralInfo.UnitL
            'dimention
            graphicssketch.drawHorDim(widthL / 2 - 30 / scale - TXT_SEM_Srb.Text, H_Lining / 2 + 20 / scale, widthL / 2 - 30 / scale, H_Lining / 2 + 20 / scale, st, 0, scale)
            penBolt.Dispose()
        End If
        penOutline.Dispose()
        penThickness.Dispose()

    End Sub
    ''' <summary>
    ''' Appends points of the circle through (xo, yo), (xint, yint) and (x, y), running from the
    ''' start to the end along the side that holds the middle point. The start point itself is never
    ''' appended, so the caller adds it first. The end point is appended last unless the circle
    ''' cannot be found.
    ''' </summary>
    Public Sub Get3pointArc(ByRef xp As List(Of Double), ByRef zp As List(Of Double), ByRef xo As Double, ByRef yo As Double, ByRef x As Double, ByRef y As Double, ByRef xint As Double, ByRef yint As Double)
        'circle radius=R
        'circle center=xc,yc
        'points: xi,yi and x,y and xint,yint drawn as ---> O
        ' |
        '(run from xi to x including xint that is the point in between)
        ' R><--------------R---------------
        'cube(x-xc)^2+(y-yc)^2=R^2 from 3 points
        '(xi-xc)^2+(yi-yc)^2=R^2----->(xi-xc)^2=-(yi-yc)^2+R^2 SO (xi-xc)^2 CAN BE REPLACED BY  R^2-(yi-yc)^2 
        '(x-xc)^2+(y-yc)^2=R^2----->(x-xc)^2=-(y-yc)^2+R^2
        '(xint-xc)^2+(yint-yc)^2=R^2----->(xint-xc)^2=-(yint-yc)^2+R^2

        'CASE1-A LINE 
        '(xi-xc)^2-(x-xc)^2=-(yi-yc)^2+(y-yc)^2
        '2xi*xc-+xi^2-2x*xc+x^2=-(yo^2-2yo*yc+yc^2)+y^2-2y*yc+yc^2
        'xc*(2xi-2x)=+y^2-y0^2-x^2+x0^2+2yc(y0-y)
        'CASE1-A LINE 
        '(xi-xc)^2-(xint-xc)^2=-(yi-yc)^2+(yint-yc)^2
        '2xi*xc-+xi^2-2xint*xc+xint^2=-(yo^2-2yo*yc+yc^2)+yint^2-2yint*yc+yc^2
        'xc*(2xi-2xint)=+yint^2-yo^2-xint^2+xo^2+2yc(yo-yint)

        Dim a As Double = 2 * (xo - x)
        ' Subtracting the circle equation at the end point, and at the middle point, from the one
        ' at the start leaves two linear equations: a*xc + b*yc = e and c*xc + d*yc = f.
        Dim b As Double = 2 * (yo - y)
        Dim c As Double = 2 * (xo - xint)
        Dim d As Double = 2 * (yo - yint)
        Dim e As Double = xo ^ 2 - x ^ 2 + yo ^ 2 - y ^ 2
        Dim f As Double = xo ^ 2 - xint ^ 2 + yo ^ 2 - yint ^ 2

        'get xc and yc
        Dim yc As Double = (e - a * f / c) / (b - a * d / c)
        ' yc comes from eliminating xc by dividing by c, so the start and middle points must have
        ' different x. If all three points lie on one line, b - a*d/c is zero. In the horseshoe
        ' call with widthL = 10 and H_Lining = 8, a = 0 and e = 0, so yc = 0 and xc = f / c =
        ' 9.4375 / -0.5 = -18.875, giving R of about 24.2.
        Dim xc As Double = (f - d * yc) / c

        'a= 2*(xo-x) | b=2*(yo-y)   |e=xo^2-x^2+yo^2-y^2  |x =(e-e*f/c)/(b-a*d/c) 
        'c= 2*(xo-xint)   | d=2*(yo-yint)  |f=xo^2+yo^2-xint^2-yint^2  |y =(f-d*y)/c              
        'x =(e-b*e/c)/(b-a*d/c)
        'y =(f-d*y)/c

        Dim R As Double = Math.Sqrt((xo - xc) ^ 2 + (yo - yc) ^ 2)

        'update xc and yc
        yc = (e - a * f / c) / (b - a * d / c)
        xc = (f - d * yc) / c

        'arcs from angle=0 to 360, start, middle and end------------------------
        If Double.IsNaN(R) Or Double.IsInfinity(R) Then 'probably horizonal or vertical line and the third point equal to the two others so R is not a number or it is infinity
            ' When the circle cannot be found, only the midpoint of start and end is appended, so
            ' the outline runs straight through it.
            xp.Add((xo + x) / 2) : zp.Add((yo + y) / 2)
            Exit Sub
        End If
        ' Angles are moved into [0, 2π) so the range test below compares them on one scale.
        Dim theta0 As Double = Math.Atan2(yo - yc, xo - xc) : If theta0 < 0 Then theta0 += 2 * Math.PI
        Dim theta As Double = Math.Atan2(y - yc, x - xc) : If theta < 0 Then theta += 2 * Math.PI
        Dim thetaint As Double = Math.Atan2(yint - yc, xint - xc) : If thetaint < 0 Then thetaint += 2 * Math.PI

        'based on angle creates 15 points for 360 deg: vertical clock wise starts at 12 o'clock
        If thetaint > Math.Max(theta, theta0) Or thetaint < Math.Min(theta, theta0) Then 'e.g. theta>thetaint>theta0
            ' The middle point's angle lies outside the range between the start and end angles, so
            ' the arc crosses angle 0 and spans 2π minus their difference. Points come about one
            ' per 15 degrees, never fewer than 15: a 180-degree span gives 13 by the formula and
            ' is raised to 15.
            Dim nn As Integer = Math.Max(15, Math.Ceiling((2 * Math.PI - Math.Abs(theta - theta0)) / 2 / 3.14 * 360 / 15))
            For jj As Integer = 1 To nn
                Dim dir As Double = 1 'clockwise
                If theta > theta0 Then dir = -1
                ' At jj = nn the angle is the end angle, possibly shifted by a full turn, so the
                ' last point appended is the end point.
                Dim tempTheta As Double = theta0 + dir * (jj / nn) * (2 * Math.PI - Math.Abs(theta - theta0))
                xp.Add(xc + Math.Cos(tempTheta) * R)
                zp.Add(yc + Math.Sin(tempTheta) * R)
            Next
        Else 'e.g. theta0<thetaint<theta
            ' The arc stays inside the start–end angle range, with at least 7 points. A 90-degree
            ' span gives exactly 7.
            Dim nn As Integer = Math.Max(7, Math.Ceiling(Math.Abs(theta - theta0) / 2 / 3.14 * 360 / 15))
            For jj As Integer = 1 To nn
                Dim tempTheta As Double = theta0 + jj / nn * (theta - theta0)
                xp.Add(xc + Math.Cos(tempTheta) * R)
                zp.Add(yc + Math.Sin(tempTheta) * R)
            Next
        End If
        '---------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Appends the arc from (x1, y1) to (x2, y2) with radius R. Of the two possible centers,
    ''' CenterAbove chooses the one above the chord line, and arcAbove chooses the arc whose middle
    ''' lies above it. Nothing is appended when x1 = x2, because the chord slope is then undefined.
    ''' As in Get3pointArc, the start point is not appended.
    ''' </summary>
    Public Sub Get2pointRadiusArc(ByRef xp As List(Of Double), ByRef zp As List(Of Double), ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef R As Double, ByRef CenterAbove As Boolean, ByRef arcAbove As Boolean)
        If x1 = x2 Then
            Exit Sub
        End If

        'circle center: xp,yc
        'points:P(x1,y1) and P2(x2,y2)
        'radius R
        'all known except the center

        'cube(x1-xc)^2+(y1-yc)^2=R^2 from 2 points---->

        ' 1)(x1-xc)^2-(x2-xc)^2=-(y1-yc)^2+(y2-yc)^2
        '2xc*x1-x1^2-2xc*x2+x2^2=-y1^2+2y1*yc-yc^2+y2^2-2y2*yc+yc^2
        ': xc*(2x1-2x2)=y2^2-y1^2+x2^2-x1^2-2yc*(y1-y2)
        '---->xc=(y2^2-y1^2+x2^2-x1^2-2yc*(y1-y2))/(2x2-2x1)  (1)

        '2)cube(x1-xc)^2+(y1-yc)^2=R^2 ----> plug xp from part1
        'x1^2-2x1*xc+xc^2+y1^2-2y1*yc+yc^2-R^2=0
        '2)produces to degree 2 of yc=(-b+-sqrt(b^2-4ac)/2a
        'yc^2+yc*(2b*y1-2c-2b*x1)+y1^2+x1^2-2x1*c+c^2-y1^2=0 'note xc=(b*yc+c)
        ' a=1 | b=2b*y1-2c-2b*x1 | C= -2x1*c+c^2+x1^2  c also meant for the x in the slant line

        '3) y=a*x+c   (stant line)
        'c note=slant line b note=slant line but we changed it to a a note=change in vertical axis ( to x axis)

        'for trial: b=(y1-y2)/(x2-x1) | c=(y2^2-y1^2+x2^2-x1^2)/(2*(x2-x1)  | a= slant line in y axis changes in horizontal axis
        Dim b As Double = (y1 - y2) / (x2 - x1) : Dim c As Double = (y2 ^ 2 - y1 ^ 2 + x2 ^ 2 - x1 ^ 2) / (2 * x2 - 2 * x1)
        ' The center lies on xc = b*yc + c, the perpendicular bisector of the chord. Putting that
        ' into the circle equation at (x1, y1) gives a1*yc^2 + b1*yc + c1 = 0. For (0, 0), (4, 0)
        ' and R = 2.5: b = 0, c = 2, yc = ±1.5, so the centers are (2, -1.5) and (2, 1.5).
        Dim a1 As Double = 1 + b ^ 2
        Dim b1 As Double = 2 * b * c - 2 * y1 - 2 * x1 * b
        Dim c1 As Double = y1 ^ 2 + x1 ^ 2 - 2 * x1 * c + c ^ 2 - R ^ 2

        ' If R is less than half the chord the discriminant is negative, so Sqrt returns NaN, and
        ' so do both centers and every appended point.
        Dim yc1 As Double = (-b1 - Math.Sqrt(b1 ^ 2 - 4 * a1 * c1)) / (2 * a1)
        Dim yc2 As Double = (-b1 + Math.Sqrt(b1 ^ 2 - 4 * a1 * c1)) / (2 * a1)

        Dim xc1 As Double = yc1 * b + c
        Dim xc2 As Double = yc2 * b + c

        'which part of the circle for xc,yc, right or left above the line or below the line
        Dim a As Double = (y2 - y1) / (x2 - x1)
        ' a is the chord slope and a*x + c0 is the chord height at x, used to tell on which side
        ' of the chord a point lies.
        Dim c0 As Double = y1 - a * x1
        Dim xc, yc As Double
        ' Only the first candidate is tested. The two centers are mirror images across the chord,
        ' so the second one is on the other side.
        If CenterAbove Then
            If yc1 > a * xc1 + c0 Then
                xc = xc1 : yc = yc1
            Else
                xc = xc2 : yc = yc2
            End If
        Else
            If yc1 < a * xc1 + c0 Then
                xc = xc1 : yc = yc1
            Else
                xc = xc2 : yc = yc2
            End If
        End If
        'arcs from angle=0 to 360, start, middle and end------------------------
        Dim theta1 As Double = Math.Atan2(y1 - yc, x1 - xc) : If theta1 < 0 Then theta1 += 2 * Math.PI
        Dim theta2 As Double = Math.Atan2(y2 - yc, x2 - xc) : If theta2 < 0 Then theta2 += 2 * Math.PI
        ' This is the middle of the arc that stays between theta1 and theta2 without crossing
        ' angle 0.
        Dim xm As Double = xc + Math.Cos(theta1 + 0.5 * (theta2 - theta1)) * R
        Dim ym As Double = yc + Math.Sin(theta1 + 0.5 * (theta2 - theta1)) * R
        Dim bool As Boolean = True

        ' bool = True selects the arc that crosses angle 0. It is taken when the middle point
        ' computed above is not on the side asked for by arcAbove.
        If arcAbove Then
            If ym > a * xm + c0 Then
                bool = False
            Else
                bool = True
            End If
        Else
            If ym < a * xm + c0 Then
                bool = False
            Else
                bool = True
            End If
        End If

        'based on angle creates 15 points for 360 deg: vertical clock wise starts at 12 o'clock
        If bool Then
            Dim nn As Integer = Math.Max(15, Math.Ceiling((2 * Math.PI - Math.Abs(theta2 - theta1)) / 2 / 3.14 * 360 / 15))
            For jj As Integer = 1 To nn
                Dim dir As Double = 1 'clockwise
                If theta2 > theta1 Then dir = -1
                Dim tempTheta As Double = theta1 + dir * (jj / nn) * (2 * Math.PI - Math.Abs(theta2 - theta1))
                xp.Add(xc + Math.Cos(tempTheta) * R)
                zp.Add(yc + Math.Sin(tempTheta) * R)
            Next
        Else 'e.g. theta0<thetaint<theta
            Dim nn As Integer = Math.Max(7, Math.Ceiling(Math.Abs(theta2 - theta1) / 2 / 3.14 * 360 / 15))
            For jj As Integer = 1 To nn
                Dim tempTheta As Double = theta1 + jj / nn * (theta2 - theta1)
                xp.Add(xc + Math.Cos(tempTheta) * R)
                zp.Add(yc + Math.Sin(tempTheta) * R)
            Next
        End If

        '---------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Uses the same center and side choice as Get2pointRadiusArc, but only writes the middle point
    ''' of the chosen arc to xint and zint. When x1 = x2 they are left unchanged.
    ''' </summary>
    Public Sub Get2pointRadiusArcMidPoint(ByRef xint As Double, ByRef zint As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef R As Double, ByRef CenterAbove As Boolean, ByRef arcAbove As Boolean)
        If x1 = x2 Then

            Exit Sub
        End If

        'circle center: xp,yc
        'points:P(x1,y1) and P2(x2,y2)
        'radius R
        'all known except the center

        'cube(x1-xc)^2+(y1-yc)^2=R^2 from 2 points---->

        ' 1)(x1-xc)^2-(x2-xc)^2=-(y1-yc)^2+(y2-yc)^2
        '2xc*x1-x1^2-2xc*x2+x2^2=-y1^2+2y1*yc-yc^2+y2^2-2y2*yc+yc^2
        ': xc*(2x1-2x2)=y2^2-y1^2+x2^2-x1^2-2yc*(y1-y2)
        '---->xc=(y2^2-y1^2+x2^2-x1^2-2yc*(y1-y2))/(2x2-2x1)  (1)

        '2)cube(x1-xc)^2+(y1-yc)^2=R^2 ----> plug xp from part1
        'x1^2-2x1*xc+xc^2+y1^2-2y1*yc+yc^2-R^2=0
        '2)produces to degree 2 of yc=(-b+-sqrt(b^2-4ac)/2a
        'yc^2+yc*(2b*y1-2c-2b*x1)+y1^2+x1^2-2x1*c+c^2-y1^2=0 'note xc=(b*yc+c)
        ' a=1 | b=2b*y1-2c-2b*x1 | C= -2x1*c+c^2+x1^2  c also meant for the x in the slant line

        '3) y=a*x+c   (stant line)
        'c note=slant line b note=slant line but we changed it to a a note=change in vertical axis ( to x axis)

        'for trial: b=(y1-y2)/(x2-x1) | c=(y2^2-y1^2+x2^2-x1^2)/(2*(x2-x1)  | a= slant line in y axis changes in horizontal axis
        Dim b As Double = (y1 - y2) / (x2 - x1) : Dim c As Double = (y2 ^ 2 - y1 ^ 2 + x2 ^ 2 - x1 ^ 2) / (2 * x2 - 2 * x1)
        Dim a1 As Double = 1 + b ^ 2
        Dim b1 As Double = 2 * b * c - 2 * y1 - 2 * x1 * b
        Dim c1 As Double = y1 ^ 2 + x1 ^ 2 - 2 * x1 * c + c ^ 2 - R ^ 2

        Dim yc1 As Double = (-b1 - Math.Sqrt(b1 ^ 2 - 4 * a1 * c1)) / (2 * a1)
        Dim yc2 As Double = (-b1 + Math.Sqrt(b1 ^ 2 - 4 * a1 * c1)) / (2 * a1)

        Dim xc1 As Double = yc1 * b + c
        Dim xc2 As Double = yc2 * b + c

        'which part of the circle for xc,yc, right or left above the line or below the line
        Dim a As Double = (y2 - y1) / (x2 - x1)
        Dim c0 As Double = y1 - a * x1
        Dim xc, yc As Double
        If CenterAbove Then
            If yc1 > a * xc1 + c0 Then
                xc = xc1 : yc = yc1
            Else
                xc = xc2 : yc = yc2
            End If
        Else
            If yc1 < a * xc1 + c0 Then '3 points: calculated, the old center point, and the point on the slant line with the vertical axis same as calculated center point
                xc = xc1 : yc = yc1
            Else
                xc = xc2 : yc = yc2
            End If
        End If
        'arcs from angle=0 to 360, start, middle and end------------------------
        Dim theta1 As Double = Math.Atan2(y1 - yc, x1 - xc) : If theta1 < 0 Then theta1 += 2 * Math.PI
        Dim theta2 As Double = Math.Atan2(y2 - yc, x2 - xc) : If theta2 < 0 Then theta2 += 2 * Math.PI
        Dim xm As Double = xc + Math.Cos(theta1 + 0.5 * (theta2 - theta1)) * R 'midpoint near arc
        Dim ym As Double = yc + Math.Sin(theta1 + 0.5 * (theta2 - theta1)) * R
        Dim bool As Boolean = True
        'to further check which part of the circle

        If arcAbove Then
            If ym > a * xm + c0 Then
                bool = False
            Else
                bool = True
            End If
        Else
            If ym < a * xm + c0 Then
                bool = False
            Else
                bool = True
            End If
        End If

        'based on angle creates 15 points for 360 deg: vertical clock wise starts at 12 o'clock
        If bool Then
            Dim nn As Integer = Math.Max(15, Math.Ceiling((2 * Math.PI - Math.Abs(theta2 - theta1)) / 2 / 3.14 * 360 / 15))
            'find middle point
            Dim dir As Double = 1 'clockwise
            If theta2 > theta1 Then dir = -1
            ' Half of the span crossing angle 0, in the same direction the arc would be drawn.
            Dim tempTheta As Double = theta1 + dir * 0.5 * (2 * Math.PI - Math.Abs(theta2 - theta1))
            xint = xc + Math.Cos(tempTheta) * R
            zint = yc + Math.Sin(tempTheta) * R
        Else 'e.g. theta0<thetaint<theta
            Dim nn As Integer = Math.Max(7, Math.Ceiling(Math.Abs(theta2 - theta1) / 2 / 3.14 * 360 / 15))
            'find middle point
            Dim tempTheta As Double = theta1 + 0.5 * (theta2 - theta1)
            xint = xc + Math.Cos(tempTheta) * R
            zint = yc + Math.Sin(tempTheta) * R
        End If

        '---------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Only shape index 0 has a scale, and any other index returns 0. Without rock bolts, the
    ''' larger of W and Wb must fit in 80% of the box width and H + Hb in 80% of its height. With
    ''' rock bolts, that width plus 2*Lrb must fit in 90% of the width and H + Hb + Lrb in 80% of
    ''' the height. For example, a 400 by 300 box with W = 10 and H + Hb = 12 gives min(32, 20) =
    ''' 20.
    ''' </summary>
    Public Function SEM_getScale(ByRef illustrationobject As PictureBox)
        If CBX_SEM_shape.SelectedIndex = 0 Then
            Dim scale As Double
            If CHK_useRockbolts.Checked Then
                scale = Math.Min(0.9 * illustrationobject.Width / (Math.Max(CDbl(TXT_SEM_HS_Wb.Text), CDbl(TXT_SEM_HS_W.Text)) + 2 * CDbl(TXT_SEM_Lrb.Text)), 0.8 * illustrationobject.Height / (CDbl(TXT_SEM_HS_Hb.Text) + CDbl(TXT_SEM_HS_H.Text) + CDbl(TXT_SEM_Lrb.Text)))
            Else
                scale = Math.Min(0.8 * illustrationobject.Width / Math.Max(CDbl(TXT_SEM_HS_Wb.Text), CDbl(TXT_SEM_HS_W.Text)), 0.8 * illustrationobject.Height / (CDbl(TXT_SEM_HS_Hb.Text) + CDbl(TXT_SEM_HS_H.Text)))
            End If
            Return scale
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Radius of the circle through three points, solved as in Get3pointArc with (x2, y2) as the
    ''' middle point, so x1 must differ from x2. For example, (0, 0), (1, 1) and (2, 0) give center
    ''' (1, 0) and R = 1.
    ''' </summary>
    Public Function getRfrom3points(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef x3 As Double, ByRef y3 As Double)
        'circle radius=R
        'circle center=xc,yc
        'points: x1,y1 and x2,y2 and x3,y3 drawn as ---> O
        ' |
        '(run from x1 to x including x2 that is the point in between)
        ' R><--------------R---------------
        'cube(x-xc)^2+(y-yc)^2=R^2 from 3 points
        '(x1-xc)^2+(y1-yc)^2=R^2----->(xi-xc)^2=-(yi-yc)^2+R^2 SO (xi-xc)^2 CAN BE REPLACED BY  R^2-(yi-yc)^2 
        '(x2-xc)^2+(y2-yc)^2=R^2----->(x-xc)^2=-(y-yc)^2+R^2
        '(x3-xc)^2+(y3-yc)^2=R^2----->(xint-xc)^2=-(yint-yc)^2+R^2

        'CASE1-A LINE 
        '(x1-xc)^2-(x3-xc)^2=-(y1-yc)^2+(y3-yc)^2
        '2x1*xc-+x1^2-2x3*xc+x3^2=-(y1^2-2y1*yc+yc^2)+y3^2-2y3*yc+yc^2
        'xc*(2x1-2x3)=-y1^2+x1^2+y3^2-x3^2+2yc(y1-y3)
        'CASE2 LINE 
        '(x1-xc)^2-(x2-xc)^2=-(y1-yc)^2+(y2-yc)^2
        '2x1*xc-+x1^2-2x2*xc+x2^2=-(y1^2-2y1*yc+yc^2)+y2^2-2y2*yc+yc^2
        'xc*(2x1-2x2)=-y1^2+x1^2*+y2^2-x2^2+2yc(y1-y2)

        Dim a As Double = 2 * (x1 - x3)
        Dim b As Double = 2 * (y1 - y3)
        Dim c As Double = 2 * (x1 - x2)
        Dim d As Double = 2 * (y1 - y2)
        Dim e As Double = x1 ^ 2 - x3 ^ 2 + y1 ^ 2 - y3 ^ 2
        Dim f As Double = x1 ^ 2 - x2 ^ 2 + y1 ^ 2 - y2 ^ 2

        'get xc and yc
        Dim yc As Double = (e - a * f / c) / (b - a * d / c)
        Dim xc As Double = (f - d * yc) / c

        'a= 2*(xo-x) | b=2*(yo-y)   |e=xo^2-x^2+yo^2-y^2  |x =(e-e*f/c)/(b-a*d/c) 
        'c= 2*(xo-xint)   | d=2*(yo-yint)  |f=xo^2+yo^2-xint^2-yint^2  |y =(f-d*y)/c              
        'x =(e-b*e/c)/(b-a*d/c)
        'y =(f-d*y)/c

        Dim R As Double = Math.Sqrt((x1 - xc) ^ 2 + (y1 - yc) ^ 2)

        Return R

    End Function

#End Region
    Public Sub GetPointAtL(ByRef x As Double, ByRef y As Double, ByRef R As Double, L As Double)
        Dim theta1 As Double = L / R

    End Sub

    ''' <summary>
    ''' Point at angle theta, measured counterclockwise from +x, on a circle of radius R about the
    ''' origin. theta is passed ByVal, so the wrap does not reach the caller.
    ''' </summary>
    Public Sub getPointAtPhi(ByRef x As Double, ByRef y As Double, ByRef R As Double, theta As Double)
        If theta >= 0 And theta <= 2 * Math.PI Then
            'do nothing
        ElseIf theta < 0 Then
            theta = 2 * Math.PI + theta
        ElseIf theta > 2 * Math.PI Then
            theta -= 2 * Math.PI
        End If

        x = R * Math.Cos(theta)
        y = R * Math.Sin(theta)
    End Sub

    ''' <summary>
    ''' Angle swept from point 1 to point 2 about the origin, in [0, 2π). Any nonzero clockwise
    ''' means clockwise. Going from angle π/2 to 0 gives π/2 clockwise and 3π/2 counterclockwise.
    ''' </summary>
    Public Function getThetaOverall(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef R As Double, ByRef clockwise As Double)
        Dim phi1 As Double = getPhiAtPoint(x1, y1, R)
        Dim phi2 As Double = getPhiAtPoint(x2, y2, R)

        If clockwise <> 0 Then 'clockwise
            If phi2 <= phi1 Then
                Return phi1 - phi2
            Else
                Return 2 * Math.PI - (phi2 - phi1)
            End If
        Else
            If phi2 >= phi1 Then
                Return phi2 - phi1
            Else
                Return 2 * Math.PI - (phi1 - phi2)
            End If
        End If

    End Function

    ''' <summary>
    ''' Angle of (x, y) on a circle of radius R about the origin, in [0, 2π). For positive R only
    ''' the sign of y matters in the Asin test. The point must lie on the circle, because |x| &gt; R
    ''' makes Acos return NaN. For example, (0, -R) gives 3π/2.
    ''' </summary>
    Public Function getPhiAtPoint(ByRef x As Double, ByRef y As Double, ByRef R As Double)
        If Math.Asin(y / R) >= 0 Then
            Return Math.Acos(x / R)
        Else

            Return 2 * Math.PI - Math.Acos(x / R)

        End If
    End Function

    ''' <summary>
    ''' Length of the shorter arc between two points on a circle of radius R, found from the chord d
    ''' as alpha = 2*asin(d / 2R). A chord of 2R gives alpha = π and length πR, while a longer chord
    ''' gives NaN.
    ''' </summary>
    Public Function getArcLength(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef R As Double)
        Dim d As Double = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
        Dim alpha As Double = 2 * Math.Asin(d / 2 / R)

        Return (alpha * R)
    End Function

    ''' <summary>
    ''' Right-hand x of the circle at height y. With R = 5, center (0, 0) and y = 3 it gives 4; |y -
    ''' yc| &gt; R gives NaN.
    ''' </summary>
    Public Function getxFromY(ByRef y As Double, ByRef R As Double, ByRef xc As Double, ByRef yc As Double)
        Return (Math.Sqrt(R ^ 2 - (y - yc) ^ 2) + xc)

    End Function



End Class
End Namespace
