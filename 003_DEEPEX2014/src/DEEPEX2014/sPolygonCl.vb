' Models a closed plane polygon as a list of sNodeCl vertices in which slot 0 is not a real
' corner. The array constructor leaves slot 0 blank, and calcCentroid overwrites it with a copy of
' the last vertex so that loops starting at 0 meet the closing edge first. Corners 1 to n form a
' ring through linkPrev and linkNext, and the draw routines follow that ring edge by edge.
' Shoelace sums give the geometry: reCalc runs calcCentroid for the centroid and area, calcArea
' and isClockwise close the ring themselves, and calcI needs slot 0 already set. Rotation moves
' only the vertices, so reCalc has to follow before the centroid is read again.
Imports DEEPEX2014.MOD_LoadTypes
Imports DEEPEX2014.MOD_ConcreteDetailSection

Namespace DEEPEX2014
    Public Class sPolygonCl
        ''' <summary>
        ''' Index 0 is a placeholder; the real corners sit at 1 to Count - 1.
        ''' </summary>
        Friend vertex As List(Of sNodeCl)
        ''' <summary>
        ''' Written by calcCentroid as the absolute shoelace area, and copied by clone.
        ''' </summary>
        Friend area As Double
        Friend centroid As sNodeCl
        ''' <summary>
        ''' Set True by reCalc and copied by clone; the rotate methods do not change it.
        ''' </summary>
        Friend isCalculated As Boolean = False
        Public MyBackColor As System.Drawing.Color
        Public ResultS As MOD_ConcreteDetailSection.SliceResults
        ''' <summary>
        ''' Leaves an empty vertex list and a zero centroid, so the caller has to add slot 0 and the
        ''' corners, set their links and call reCalc before area or centroid is read.
        ''' </summary>
        Sub New()
            vertex = New List(Of sNodeCl)
            centroid = New sNodeCl
            Dim a As List(Of sNodeCl) = New List(Of sNodeCl)
        End Sub
        ''' <summary>
        ''' Ignores polX(0) and polY(0) and puts a blank node at index 0, so input index k becomes
        ''' vertex k, linked to k - 1 and k + 1. Example: arrays with upper bound 4 give vertices 1
        ''' to 4, with 1 linked back to 4 and 4 forward to 1. polY must reach at least the bound of
        ''' polX, and that bound must be at least 1, or the indexing throws.
        ''' </summary>
        Friend Sub New(ByVal polX() As Double, ByVal polY() As Double)
            vertex = New List(Of sNodeCl)
            centroid = New sNodeCl
            Dim i As Integer = polX.GetUpperBound(0)
            Dim tmp As List(Of sNodeCl) = New List(Of sNodeCl)
            Dim p0 As New sNodeCl
            tmp.Add(p0)
            For k = 1 To i
                Dim tmpS As New sNodeCl
                tmpS.x = polX(k)
                tmpS.y = polY(k)
                tmpS.linkPrev = k - 1
                tmpS.linkNext = k + 1
                tmp.Add(tmpS)
            Next
            ' Closes the ring; without these two lines vertex 1 would point back to slot 0 and the
            ' last vertex would point past the end of the list.
            tmp(1).linkPrev = i
            tmp(i).linkNext = 1
            Me.vertex = tmp
            Me.reCalc()
        End Sub

        Friend Sub reCalc()
            Me.centroid = calcCentroid()
            isCalculated = True
        End Sub
        ''' <summary>
        ''' Gives the second moment of area about the x axis of a frame turned by theta radians,
        ''' taken through the coordinate origin and not the centroid. Each edge adds (y1² + y1·y2 +
        ''' y2²)(x1·y2 − x2·y1) in that frame, and the sum is divided by 12. The loop starts at slot
        ''' 0, so the closing edge is counted only once calcCentroid has filled that slot. The
        ''' result is positive for counterclockwise winding. Example: unit square at theta 0 gives
        ''' edges 0, 0, 1 and 3, so 4/12 = 1/3.
        ''' </summary>
        Friend Function calcI(ByVal theta)
            Dim i As Integer
            Dim Ixx As Single = 0
            For i = 0 To vertex.Count - 2
                Dim x1 As Single = vertex(i).x * Math.Cos(theta) + vertex(i).y * Math.Sin(theta)
                Dim y1 As Single = -vertex(i).x * Math.Sin(theta) + vertex(i).y * Math.Cos(theta)
                Dim x2 As Single = vertex(i + 1).x * Math.Cos(theta) + vertex(i + 1).y * Math.Sin(theta)
                Dim y2 As Single = -vertex(i + 1).x * Math.Sin(theta) + vertex(i + 1).y * Math.Cos(theta)
                Ixx = Ixx + (y1 ^ 2 + y2 * y1 + y2 ^ 2) * (x1 * y2 - x2 * y1)
            Next i
            Return Ixx / 12
        End Function
        ''' <summary>
        ''' Shoelace sum over edges 1→2 up to (n−1)→n, plus the closing edge n→1 added after the
        ''' loop. Slot 0 is not read, so this works before calcCentroid runs. Example: the unit
        ''' square gives 0, 1, 1 and 0, so 2/2 = 1 whatever the winding.
        ''' </summary>
        Friend Function calcArea() As Double
            Dim tmpArea As Double = 0
            Dim X1, X2, Y1, Y2 As Double
            For i = 1 To vertex.Count - 2
                X1 = vertex(i).x
                Y1 = vertex(i).y
                X2 = vertex(i + 1).x
                Y2 = vertex(i + 1).y

                tmpArea = tmpArea + (X1 * Y2 - X2 * Y1)
            Next

            tmpArea = tmpArea + vertex(vertex.Count - 1).x * vertex(1).y - vertex(1).x * vertex(vertex.Count - 1).y
            Return Math.Abs(tmpArea / 2)
        End Function
        Friend Function calcCentroid() As sNodeCl
            ' Copying the last corner into slot 0 makes the loop begin with the closing edge n→1,
            ' so each edge is summed exactly once.
            vertex(0) = vertex(vertex.Count - 1).clone
            Dim a As Double = 0
            Dim cx As Double = 0
            Dim cy As Double = 0

            For i = 0 To vertex.Count - 2
                Dim x0 As Double = vertex(i).x
                Dim y0 As Double = vertex(i).y
                Dim x1 As Double = vertex(i + 1).x
                Dim y1 As Double = vertex(i + 1).y

                a = a + (x0 * y1 - x1 * y0)
                cx = cx + (x0 + x1) * (x0 * y1 - x1 * y0)
                cy = cy + (y0 + y1) * (x0 * y1 - x1 * y0)

            Next
            Dim c_Area As Double
            Dim c_Centroid_X As Double
            Dim c_Centroid_Y As Double
            Dim tmp_centroid As sNodeCl
            c_Area = a / 2
            ' Cx = Σ(x0 + x1)·cross / (6A), and likewise for Cy. Using the signed area cancels the
            ' winding sign. Example: the unit square gives a = 2, A = 1 and cx = cy = 3, so the
            ' centroid is (0.5, 0.5). A zero-area polygon divides by zero, which for Double yields
            ' infinity or NaN and not an exception.
            c_Centroid_X = 1 / (6 * c_Area) * cx
            c_Centroid_Y = 1 / (6 * c_Area) * cy
            tmp_centroid = New sNodeCl
            tmp_centroid.x = c_Centroid_X
            tmp_centroid.y = c_Centroid_Y
            ' The absolute area is stored on the polygon and also written as text into the
            ' centroid's name.
            Me.area = Math.Abs(c_Area)
            tmp_centroid.name = "E=" & Math.Abs(c_Area)

            Return tmp_centroid

        End Function
        ''' <summary>
        ''' Returns the x of every slot, slot 0 included, either from 0 upward or from the last
        ''' index down, so the length is vertex.Count; after calcCentroid, element 0 repeats the
        ''' last corner.
        ''' </summary>
        Friend Function getXarray(ByVal reverse As Boolean) As Double()
            Dim tmp As New List(Of Double)
            If reverse Then
                For i = vertex.Count - 1 To 0 Step -1
                    tmp.Add(vertex(i).x)
                Next
            Else
                For i = 0 To vertex.Count - 1
                    tmp.Add(vertex(i).x)
                Next
            End If
            Return tmp.ToArray
        End Function

        ''' <summary>
        ''' Same as getXarray but for y, in the same order, so the two arrays pair up index by
        ''' index.
        ''' </summary>
        Friend Function getYarray(ByVal reverse As Boolean) As Double()
            Dim tmp As New List(Of Double)
            If reverse Then
                For i = vertex.Count - 1 To 0 Step -1
                    tmp.Add(vertex(i).y)
                Next
            Else
                For i = 0 To vertex.Count - 1
                    tmp.Add(vertex(i).y)
                Next
            End If
            Return tmp.ToArray
        End Function
        ''' <summary>
        ''' A positive sum means clockwise with y pointing up, and a zero sum, e.g. collinear
        ''' points, also returns True. The last edge ends at vertex 1.
        ''' </summary>
        Friend Function isClockwise() As Boolean
            ' Example: the square (0,0),(1,0),(1,1),(0,1) gives 0, 0, −2 and 0, which sums to −2,
            ' so the result is False.
            Dim area As Double = 0
            Dim X1, X2, Y1, Y2 As Double
            For i = 1 To vertex.Count - 1
                X1 = vertex(i).x
                Y1 = vertex(i).y

                If i = vertex.Count - 1 Then
                    X2 = vertex(1).x
                    Y2 = vertex(1).y
                Else
                    X2 = vertex(i + 1).x
                    Y2 = vertex(i + 1).y
                End If

                area += (X2 - X1) * (Y2 + Y1)
            Next
            If area >= 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Copies the vertex list and centroid node by node through sNodeCl.clone, so rotating the
        ''' copy leaves this polygon unchanged; the back color and ResultS are assigned directly.
        ''' </summary>
        Friend Function clone() As sPolygonCl
            Dim tmp As New sPolygonCl
            tmp.isCalculated = Me.isCalculated
            tmp.area = Me.area
            tmp.centroid = Me.centroid.clone
            tmp.vertex = New List(Of sNodeCl)
            For Each nd As sNodeCl In vertex
                tmp.vertex.Add(nd.clone)
            Next
            tmp.MyBackColor = MyBackColor
            tmp.ResultS = ResultS
            Return tmp
        End Function

        ''' <summary>
        ''' Turns every vertex, slot 0 included, clockwise about the origin; the centroid is not
        ''' moved, so call reCalc before reading it again.
        ''' </summary>
        Friend Sub rotateDeg(ByVal angleDeg As Double)
            For Each nd As sNodeCl In vertex
                Call nd.rotateDeg(angleDeg)
            Next
        End Sub
        Friend Sub rotate(ByVal angleRAD As Double)
            For Each nd As sNodeCl In vertex
                Call nd.rotateRad(angleRAD)
            Next
        End Sub
        ''' <summary>
        ''' Fills the polygon on surf and appends its outline to GRPD. A point maps to pixels as X =
        ''' Xo + (x − Left)·SCL and Y = Yo + (Top − y)·SCL, which flips y so it points up on screen.
        ''' Example: Left 0, Top 10, SCL 5, Xo 20, Yo 30 puts (2, 4) at (30, 60). A SaddleBrown back
        ''' color gets a hatched brush and any other color a solid one.
        ''' </summary>
        Friend Sub sDrawPolygon(ByVal penP As Pen, ByRef surf As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                                ByRef SCL As Double, ByRef MyG As MODprojectInfo.ProjectInformation, ByRef GRPD As Drawing2D.GraphicsPath)
            Dim pathDPOlygonPen As New Pen(Color.Purple, 0)
            Dim pathPolygonBrush As Object

            If Color.SaddleBrown = MyBackColor Then
                pathPolygonBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.SandyBrown, Color.SaddleBrown)
            Else
                pathPolygonBrush = New SolidBrush(MyBackColor)
            End If


            '/////FILL DA PATH (INCLUDED PASSED polygon in Draw Path for spolygon)
            Dim PolygonGraphic As New Drawing2D.GraphicsPath
            ' Adds one segment per real corner, from vertex i to the vertex its linkNext names;
            ' consecutive segments join into one figure, so the links must form the ring the
            ' constructor sets up.
            For i = 1 To vertex.Count - 1
                PolygonGraphic.AddLine(CSng(Xo + (vertex(i).x - MyG.Left) * SCL), CSng(Yo + (MyG.Top - vertex(i).y) * SCL),
                                    CSng(Xo + (vertex(vertex(i).linkNext).x - MyG.Left) * SCL), CSng(Yo + (MyG.Top - vertex(vertex(i).linkNext).y) * SCL))

            Next
            'FILL POLYGON PATH
            PolygonGraphic.CloseFigure()
            PolygonGraphic.CloseFigure()
            surf.FillPath(pathPolygonBrush, PolygonGraphic)

            '/////DRAW POLYGON PATH

            GRPD.AddPath(PolygonGraphic, True)
            ' AddPath has already copied the points into GRPD, so the local path and brush can be
            ' released here.
            PolygonGraphic.Dispose()
            CType(pathPolygonBrush, Brush).Dispose()
            pathDPOlygonPen.Dispose()


        End Sub

        ''' <summary>
        ''' Works like sDrawPolygon, but first scales each vertex by SCLR about the origin and
        ''' shifts it by (Xref, Yref) in world units. Example: SCLR 2 and Xref 1 turn x = 3 into
        ''' world x = 7. Filling depends on FillPath, while the path goes into GRPD either way.
        ''' </summary>
        Friend Sub sDrawPolygonCustomScale(ByVal penP As Pen, ByRef surf As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                    ByRef SCL As Double, ByRef MyG As MODprojectInfo.ProjectInformation, ByRef GRPD As Drawing2D.GraphicsPath, ByRef Xref As Double, ByRef Yref As Double, ByRef SCLR As Double, ByVal FillPath As Boolean)
            Dim pathDPOlygonPen As New Pen(Color.Purple, 0)
            Dim pathPolygonBrush As Object

            If Color.SaddleBrown = MyBackColor Then
                pathPolygonBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.SandyBrown, Color.SaddleBrown)
            Else
                pathPolygonBrush = New SolidBrush(MyBackColor)
            End If


            '/////FILL DA PATH (INCLUDED PASSED polygon in Draw Path for spolygon)
            Dim PolygonGraphic As New Drawing2D.GraphicsPath
            For i = 1 To vertex.Count - 1
                PolygonGraphic.AddLine(CSng(Xo + (vertex(i).x * SCLR + Xref - MyG.Left) * SCL), CSng(Yo + (MyG.Top - (vertex(i).y * SCLR + Yref)) * SCL),
                                    CSng(Xo + (vertex(vertex(i).linkNext).x * SCLR + Xref - MyG.Left) * SCL), CSng(Yo + (MyG.Top - (vertex(vertex(i).linkNext).y * SCLR + Yref)) * SCL))

            Next
            'FILL POLYGON PATH
            PolygonGraphic.CloseFigure()
            PolygonGraphic.CloseFigure()
            If FillPath Then surf.FillPath(pathPolygonBrush, PolygonGraphic)

            '/////DRAW POLYGON PATH

            GRPD.AddPath(PolygonGraphic, True)
            PolygonGraphic.Dispose()
            CType(pathPolygonBrush, Brush).Dispose()
            pathDPOlygonPen.Dispose()


        End Sub
        ''' <summary>
        ''' Same mapping as the other overload but against the graph setting's Xmin and Ymax, and
        ''' this version also strokes the outline with penP.
        ''' </summary>
        Friend Sub sDrawPolygonCustomScale(ByVal penP As Pen, ByRef surf As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                            ByRef SCL As Double, ByRef MyG As MODgraphs.GraphSetting, ByRef GRPD As Drawing2D.GraphicsPath, ByRef Xref As Double, ByRef Yref As Double, ByRef SCLR As Double, ByVal FillPath As Boolean)
            Dim pathDPOlygonPen As New Pen(Color.Purple, 0)
            Dim pathPolygonBrush As Object

            If Color.SaddleBrown = MyBackColor Then
                pathPolygonBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.SandyBrown, Color.SaddleBrown)
            Else
                pathPolygonBrush = New SolidBrush(MyBackColor)
            End If
            '/////FILL DA PATH (INCLUDED PASSED polygon in Draw Path for spolygon)
            Dim PolygonGraphic As New Drawing2D.GraphicsPath
            For i = 1 To vertex.Count - 1
                PolygonGraphic.AddLine(CSng(Xo + (vertex(i).x * SCLR + Xref - MyG.Xmin) * SCL), CSng(Yo + (MyG.Ymax - (vertex(i).y * SCLR + Yref)) * SCL),
                                    CSng(Xo + (vertex(vertex(i).linkNext).x * SCLR + Xref - MyG.Xmin) * SCL), CSng(Yo + (MyG.Ymax - (vertex(vertex(i).linkNext).y * SCLR + Yref)) * SCL))

            Next
            'FILL POLYGON PATH
            PolygonGraphic.CloseFigure()
            PolygonGraphic.CloseFigure()
            If FillPath Then surf.FillPath(pathPolygonBrush, PolygonGraphic)
            surf.DrawPath(penP, PolygonGraphic)
            '/////DRAW POLYGON PATH

            GRPD.AddPath(PolygonGraphic, True)
            PolygonGraphic.Dispose()
            CType(pathPolygonBrush, Brush).Dispose()
            pathDPOlygonPen.Dispose()


        End Sub

        ''' <summary>
        ''' Draws around a fixed pixel point with X = X1 + x·SCLR·SCL and Y = Y1 − y·SCLR·SCL, with
        ''' no world origin subtracted. Example: X1 100, Y1 200, SCLR 1, SCL 10 puts (2, 3) at (120,
        ''' 170). It always fills.
        ''' </summary>
        Friend Sub sDrawPolygonCustomScaleAtReferencePoint(ByVal penP As Pen, ByRef surf As System.Drawing.Graphics, ByRef X1 As Integer, ByRef Y1 As Integer,
                   ByRef SCL As Double, ByRef GRPD As Drawing2D.GraphicsPath, ByRef SCLR As Double)
            Dim pathDPOlygonPen As New Pen(Color.Purple, 0)
            Dim pathPolygonBrush As Object

            If Color.SaddleBrown = MyBackColor Then
                pathPolygonBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.SandyBrown, Color.SaddleBrown)
            Else
                pathPolygonBrush = New SolidBrush(MyBackColor)
            End If
            '/////FILL DA PATH (INCLUDED PASSED polygon in Draw Path for spolygon)
            Dim PolygonGraphic As New Drawing2D.GraphicsPath
            For i = 1 To vertex.Count - 1
                PolygonGraphic.AddLine(CSng(X1 + (vertex(i).x * SCLR * SCL)), CSng(Y1 + -((vertex(i).y * SCLR) * SCL)),
                                    CSng(X1 + (vertex(vertex(i).linkNext).x * SCLR * SCL)), CSng(Y1 + -((vertex(vertex(i).linkNext).y * SCLR) * SCL)))

            Next
            'FILL POLYGON PATH
            PolygonGraphic.CloseFigure()
            PolygonGraphic.CloseFigure()
            surf.FillPath(pathPolygonBrush, PolygonGraphic)
            '/////DRAW POLYGON PATH

            GRPD.AddPath(PolygonGraphic, True)
            PolygonGraphic.Dispose()
            CType(pathPolygonBrush, Brush).Dispose()
            pathDPOlygonPen.Dispose()


        End Sub
    End Class
End Namespace
