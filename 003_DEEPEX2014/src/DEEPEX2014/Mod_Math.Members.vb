' Members of Mod_Math that callers name and no file held, written from their callers.
Namespace DEEPEX2014
Partial Module Mod_Math
    Public Const DBL_PI As Double = Math.PI
    Public Const DBL_2PI As Double = 2 * Math.PI
    Public Const DBL_HALF_PI As Double = Math.PI / 2
    Public Const PI_OVER_TWO As Double = Math.PI / 2
    Public Const HPI As Double = Math.PI / 2

    ''' <summary>
    ''' Intersection of two infinite lines, each given by a point and a slope. With Line2Vertical
    ''' the second line is the vertical through (x2, y2) and m2 is not used. False for parallel lines.
    ''' </summary>
    Function LinesInfiniteIntersect(ByVal x1 As Double, ByVal y1 As Double, ByVal m1 As Double, ByVal Line2Vertical As Boolean, ByVal x2 As Double, ByVal y2 As Double, ByVal m2 As Double, ByRef Xint As Double, ByRef Yint As Double) As Boolean
        If Line2Vertical Then
            Xint = x2
            Yint = y1 + m1 * (x2 - x1)
            Return True
        End If
        If m1 = m2 Then Return False
        Xint = (y2 - y1 + m1 * x1 - m2 * x2) / (m1 - m2)
        Yint = y1 + m1 * (Xint - x1)
        Return True
    End Function

    ''' <summary>Adds V to every value of the list.</summary>
    Sub AddValToListValues(ByRef L As List(Of Double), ByVal V As Double)
        If L Is Nothing Then Exit Sub
        For i As Integer = 0 To L.Count - 1
            L(i) += V
        Next
    End Sub

    ''' <summary>Rounds X up to the next multiple of Interval (X itself when Interval is not positive).</summary>
    Function RoundNumberUpToInterval(ByVal X As Double, ByVal Interval As Double) As Double
        If Interval <= 0 Then Return X
        Return Math.Ceiling(X / Interval) * Interval
    End Function

    ''' <summary>A copy of the image drawn at NewSize; HighQuality draws it with bicubic interpolation.</summary>
    Function ResizeImage(ByVal Img As Image, ByVal NewSize As Size, ByVal HighQuality As Boolean) As Bitmap
        Dim b As New Bitmap(Math.Max(1, NewSize.Width), Math.Max(1, NewSize.Height))
        Using g As Graphics = Graphics.FromImage(b)
            If HighQuality Then
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            End If
            g.DrawImage(Img, 0, 0, b.Width, b.Height)
        End Using
        Return b
    End Function

    ''' <summary>Cotangent of X (radians).</summary>
    Function cot(ByVal X As Double) As Double
        Return 1 / Math.Tan(X)
    End Function

    ''' <summary>True once more than limitMs milliseconds have passed since startTime.</summary>
    Function TimeFromStartExceedsLimit(ByVal startTime As Date, ByVal limitMs As Integer) As Boolean
        Return (Now - startTime).TotalMilliseconds > limitMs
    End Function

    ''' <summary>
    ''' Area shared by two circles of diameter D whose outer edges lie L apart (centres L - D apart);
    ''' the whole circle when they coincide, 0 once they no longer overlap.
    ''' </summary>
    Function Area_InteresectingCircles(ByVal D As Double, ByVal L As Double) As Double
        Dim R As Double = 0.5 * D, c As Double = Math.Abs(L - D)
        If c >= D Then Return 0
        Return 2 * R ^ 2 * Math.Acos(c / (2 * R)) - 0.5 * c * Math.Sqrt(4 * R ^ 2 - c ^ 2)
    End Function

    ''' <summary>Index of the last value of the ascending X that is not above V (the lower bracket of V); 0 below the first.</summary>
    Function Find_StartPointInX(ByRef X() As Double, ByVal V As Double) As Integer
        Dim k As Integer = 0
        For i As Integer = 0 To X.GetUpperBound(0)
            If X(i) <= V Then k = i Else Exit For
        Next
        Return k
    End Function

    ''' <summary>
    ''' True when (xp, yp) lies in the strip from -MinusZone to +PlusZone across the line through
    ''' (xWall, yWall) at THETAdeg.
    ''' </summary>
    Function PointIsWithinZone(ByVal xWall As Double, ByVal yWall As Double, ByVal THETAdeg As Double, ByVal PlusZone As Double, ByVal MinusZone As Double, ByVal xp As Double, ByVal yp As Double) As Boolean
        Dim N1 As MOD_RC_Slab.Node3D = OffSetNode(xWall, yWall, 0, PlusZone, THETAdeg + 90, 0)
        Dim N2 As MOD_RC_Slab.Node3D = OffSetNode(xWall, yWall, 0, -MinusZone, THETAdeg + 90, 0)
        Dim PT As New MOD_RC_Slab.Node3D(xp, yp, 0)
        Return PointIsWithinStrip(N1, N2, RAD(THETAdeg), PT)
    End Function

    ''' <summary>
    ''' Moves the points into the frame with origin (Xref, Yref) turned by THETAdeg, so X becomes the
    ''' station along that direction; Y (the offset across it) is written only with SetY.
    ''' </summary>
    Sub TransformCoordinatesXref(ByRef X() As Double, ByRef Y() As Double, ByVal Xref As Double, ByVal Yref As Double, ByVal THETAdeg As Double, Optional ByVal SetY As Boolean = False)
        If X Is Nothing OrElse Y Is Nothing Then Exit Sub
        Dim c As Double = Math.Cos(RAD(THETAdeg)), sn As Double = Math.Sin(RAD(THETAdeg))
        For i As Integer = 0 To Math.Min(X.GetUpperBound(0), Y.GetUpperBound(0))
            Dim dx As Double = X(i) - Xref, dy As Double = Y(i) - Yref
            X(i) = dx * c + dy * sn
            If SetY Then Y(i) = -dx * sn + dy * c
        Next
    End Sub

    ''' <summary>TransformCoordinatesXref on the X and Y of each node.</summary>
    Sub TransformCoordinatesXrefNodes(ByRef L As List(Of MOD_RC_Slab.Node3D), ByVal Xref As Double, ByVal Yref As Double, ByVal THETAdeg As Double, ByVal SetY As Boolean)
        If L Is Nothing Then Exit Sub
        For Each N As MOD_RC_Slab.Node3D In L
            Dim xa() As Double = {N.X}, ya() As Double = {N.Y}
            TransformCoordinatesXref(xa, ya, Xref, Yref, THETAdeg, SetY)
            N.X = xa(0) : N.Y = ya(0)
        Next
    End Sub

    ''' <summary>Foot (xP, yP) of the perpendicular from (x, y) on the line through (x1, y1) and (x2, y2).</summary>
    Sub Projection_PointToLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x As Double, ByVal y As Double, ByRef xP As Double, ByRef yP As Double)
        Dim dx As Double = x2 - x1, dy As Double = y2 - y1
        Dim L2 As Double = dx * dx + dy * dy
        If L2 = 0 Then
            xP = x1 : yP = y1 : Exit Sub
        End If
        Dim t As Double = ((x - x1) * dx + (y - y1) * dy) / L2
        xP = x1 + t * dx : yP = y1 + t * dy
    End Sub
    ''' <summary>The same, for the line through (x1, y1) at angleRad from the x axis.</summary>
    Sub Projection_PointToLine(ByVal x1 As Double, ByVal y1 As Double, ByVal angleRad As Double, ByVal x As Double, ByVal y As Double, ByRef xP As Double, ByRef yP As Double)
        Projection_PointToLine(x1, y1, x1 + Math.Cos(angleRad), y1 + Math.Sin(angleRad), x, y, xP, yP)
    End Sub

    ''' <summary>Drops each point equal to the one before it.</summary>
    Sub PointListRemoveSequentialDuplicates(ByRef L As List(Of Dpoint))
        If L Is Nothing Then Exit Sub
        For i As Integer = L.Count - 1 To 1 Step -1
            If Math.Abs(L(i).X - L(i - 1).X) < 0.000001 AndAlso Math.Abs(L(i).Y - L(i - 1).Y) < 0.000001 Then L.RemoveAt(i)
        Next
    End Sub

    ''' <summary>Drops each node equal in plan to the one before it.</summary>
    Sub PointListRemoveSequentialDuplicates(ByRef L As List(Of MOD_RC_Slab.Node3D))
        If L Is Nothing Then Exit Sub
        For i As Integer = L.Count - 1 To 1 Step -1
            If Math.Abs(L(i).X - L(i - 1).X) < 0.000001 AndAlso Math.Abs(L(i).Y - L(i - 1).Y) < 0.000001 Then L.RemoveAt(i)
        Next
    End Sub

    ''' <summary>
    ''' Corners of a B x H rectangle centred on (xc, yc), B along the direction ROTrad and H across
    ''' it, counter-clockwise; Closed repeats the first corner at the end.
    ''' </summary>
    Function SetPathRect(ByVal B As Double, ByVal H As Double, ByVal xc As Double, ByVal yc As Double, ByVal ROTrad As Double, ByVal Closed As Boolean) As List(Of MOD_RC_Slab.Node3D)
        Dim L As New List(Of MOD_RC_Slab.Node3D)
        Dim c As Double = Math.Cos(ROTrad), sn As Double = Math.Sin(ROTrad)
        Dim u() As Double = {-0.5 * B, 0.5 * B, 0.5 * B, -0.5 * B}
        Dim v() As Double = {-0.5 * H, -0.5 * H, 0.5 * H, 0.5 * H}
        For i As Integer = 0 To 3
            L.Add(New MOD_RC_Slab.Node3D(xc + u(i) * c - v(i) * sn, yc + u(i) * sn + v(i) * c, 0))
        Next
        If Closed Then L.Add(New MOD_RC_Slab.Node3D(L(0).X, L(0).Y, 0))
        Return L
    End Function

    ''' <summary>A circle of radius R about (xc, yc) as 36 nodes; Closed repeats the first at the end.</summary>
    Function SetCircularNodePath(ByVal R As Double, ByVal xc As Double, ByVal yc As Double, ByVal Closed As Boolean) As List(Of MOD_RC_Slab.Node3D)
        Dim L As New List(Of MOD_RC_Slab.Node3D)
        For i As Integer = 0 To 35
            L.Add(New MOD_RC_Slab.Node3D(xc + R * Math.Cos(i * Math.PI / 18), yc + R * Math.Sin(i * Math.PI / 18), 0))
        Next
        If Closed Then L.Add(New MOD_RC_Slab.Node3D(L(0).X, L(0).Y, 0))
        Return L
    End Function

    ''' <summary>
    ''' Points where the ray from P at AngleRad (from +X) crosses the surface polyline, in the order
    ''' the segments are searched: from the last segment back with FromEnd, else from the first.
    ''' </summary>
    Function VectorSurfaceLineIntersect(ByRef P As MOD_NodeClass.NODE, ByVal AngleRad As Double, ByRef Surf() As Dpoint, ByVal FromEnd As Boolean) As List(Of MOD_NodeClass.NODE)
        Dim L As New List(Of MOD_NodeClass.NODE)
        If Surf Is Nothing Then Return L
        Dim dx As Double = Math.Cos(AngleRad), dy As Double = Math.Sin(AngleRad)
        Dim n As Integer = Surf.GetUpperBound(0)
        For k As Integer = 0 To n - 1
            Dim i As Integer = If(FromEnd, n - 1 - k, k)
            Dim ex As Double = Surf(i + 1).X - Surf(i).X, ey As Double = Surf(i + 1).Y - Surf(i).Y
            Dim den As Double = dx * ey - dy * ex
            If Math.Abs(den) < 0.000000001 Then Continue For
            Dim qx As Double = Surf(i).X - P.X, qy As Double = Surf(i).Y - P.Y
            Dim t As Double = (qx * ey - qy * ex) / den
            Dim s As Double = (qx * dy - qy * dx) / den
            If t >= 0 AndAlso s >= 0 AndAlso s <= 1 Then
                Dim NP As New MOD_NodeClass.NODE(False)
                NP.X = P.X + t * dx : NP.Y = P.Y + t * dy
                L.Add(NP)
            End If
        Next
        Return L
    End Function

End Module
End Namespace
