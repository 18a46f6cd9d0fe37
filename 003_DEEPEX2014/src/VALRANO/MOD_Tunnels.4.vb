' Builds, draws and measures closed 2D outlines and places them as upright 3D sections.
' PerimeterLine keeps an ordered point list, filled by its circle, polygon, rectangle or
' arched-wall builders, and answers drawing, unit conversion, intersection and extent queries from
' that list. PerimeterLine3D lifts such an outline into 3D with GenerateAndPosition: the 2D Y
' becomes Z, then the copy is scaled, rotated in plan and moved to a centre node, and the indices
' of the extreme points are recorded. The area, centroid and resize methods depend on those
' indices, so GenerateAndPosition or ReadXML must set them first.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.Mod_Math
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_Tunnels
    Partial Public Class PerimeterLine
        ''' <summary>
        ''' Replaces the outline with nP points spaced 2π/nP apart, starting at angle 0 and running
        ''' counter-clockwise. For example, r=2 and nP=4 about (0,0) give about (2,0), (0,2),
        ''' (-2,0), (0,-2). The first point is not repeated at the end, and nP of 0 or less leaves
        ''' the list empty.
        ''' </summary>
        Public Sub SetCircular(ByRef r As Double, ByRef xo As Double, ByRef yo As Double, Optional nP As Integer = 60)
            Dim i As Integer
            Dim kk As Double
            pt.Clear()

            For i = 0 To nP - 1
                kk = i * 2 * PI / nP
                pt.Add(New Dpoint With {.X = xo + r * Cos(kk), .Y = yo + r * Sin(kk)})
            Next
        End Sub
        ''' <summary>
        ''' Copies coordinates pairwise with the count taken from x, so y must hold at least as many
        ''' values; any extra y values are ignored.
        ''' </summary>
        Public Sub SetPolygon(ByRef x As List(Of Double), ByRef y As List(Of Double))
            Dim i As Integer
            pt.Clear()
            For i = 0 To x.Count - 1
                pt.Add(New Dpoint With {.X = x(i), .Y = y(i)})
            Next
        End Sub


        ''' <summary>
        ''' Stores the corners bottom-left, top-left, top-right, bottom-right, which runs clockwise
        ''' with Y pointing up; no closing point is added.
        ''' </summary>
        Public Sub SetRectangular(ByRef xL As Double, ByRef yBot As Double, ByRef xR As Double, ByRef yTop As Double)
            pt.Clear()
            pt.Add(New Dpoint With {.X = xL, .Y = yBot})
            pt.Add(New Dpoint With {.X = xL, .Y = yTop})
            pt.Add(New Dpoint With {.X = xR, .Y = yTop})
            pt.Add(New Dpoint With {.X = xR, .Y = yBot})
        End Sub
        ''' <summary>
        ''' Builds walls of height Hwall topped by a circular arc of rise Hroof spanning the full
        ''' width. Points run down the right wall, across the floor and up the left wall, and the
        ''' arc then continues from left to right.
        ''' </summary>
        Public Sub SetHorseShoe(ByRef xL As Double, ByRef yBot As Double, ByRef xR As Double, ByRef Hwall As Double, ByRef Hroof As Double)
            Dim Ytop As Double
            Dim i As Integer
            Dim R As Double
            Dim xCentre As Double = 0.5 * (xR + xL)
            Ytop = yBot + Hwall
            pt.Clear()
            pt.Add(New Dpoint With {.X = xR, .Y = Ytop})
            pt.Add(New Dpoint With {.X = xR, .Y = yBot})
            pt.Add(New Dpoint With {.X = xL, .Y = yBot})
            pt.Add(New Dpoint With {.X = xL, .Y = Ytop})
            Dim b As Double = (xR - xL)
            'R=(b^2)/(8*H)+H/2
            Dim Hr As Double = Hroof
            ' This is the radius of the circle through both wall tops whose arc rises Hroof above
            ' them. For example, width 10 and rise 2 give R = 100/16 + 1 = 7.25, which puts the
            ' centre 5.25 below the wall tops. Hroof must be non-zero.
            R = (b ^ 2) / (8 * Hr) + Hr / 2
            Dim yCentre As Double = Ytop + Hroof - R
            Dim nP As Integer = 20
            Dim ang12 As Double = FindAngle_From3Points(xCentre, yCentre, xR, Ytop, xL, Ytop)
            ' ang12 is used as the angle the chord subtends at the centre. Starting at π/2 +
            ' ang12/2 places the arc's start at the left wall top, symmetric about the vertical
            ' through xCentre.
            Dim Astart As Double = PI / 2 + ang12 / 2
            Dim ang As Double
            ' Starting at i = 1 skips the left wall top, which is already in the list. The last
            ' step reaches π/2 − ang12/2, the right wall top where the list began, so that corner
            ' appears again at the end.
            For i = 1 To nP
                ang = Astart - ang12 * i / nP
                pt.Add(New Dpoint With {.X = xCentre + R * Cos(ang), .Y = yCentre + R * Sin(ang)})
            Next
        End Sub
        ''' <summary>
        ''' Maps world coordinates to pixels. X is offset from MyG.Xmin, and Y is measured down from
        ''' MyG.Ymax because screen Y grows downwards. For example, Xmin=0, ScaleX=10 and xo=5 put
        ''' X=3 at pixel 35. An empty outline gives Nothing, so callers must check before drawing.
        ''' </summary>
        Public Function GenerateGraphicsPath(ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer) As GraphicsPath
            If pt.Count < 1 Then Return Nothing
            Dim gp As New GraphicsPath
            Dim i As Integer
            Dim nP As Integer = pt.Count - 1
            Dim P(nP) As PointF
            For i = 0 To nP
                P(i).X = xo + (pt(i).X - MyG.Xmin) * MyG.ScaleX
                P(i).Y = yo + (MyG.Ymax - pt(i).Y) * MyG.ScaleY
            Next
            gp.AddPolygon(P)
            gp.CloseFigure()
            Return gp
        End Function
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, ByRef GenName As String)
            ' Passes the element name before the ID, the reverse of this method's own parameter
            ' order.
            MOD_XML.WriteDpointListToXML(w, pt, GenName, ID)
        End Sub
        Public Sub ReadFromXML(ByRef w As Xml.XmlNode)
            ReadDpointListFromXML(w, pt)
        End Sub

        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            If pt.Count = 0 Then Exit Sub
            Dim i As Integer
            For i = 0 To pt.Count - 1
                ' pt(i) is a list element passed ByRef, so VB copies the converted value back into
                ' the list after the call.
                ModifyUnitsDpoint(pt(i), U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Multiplies both coordinates by the length factor U.L and, if asked, rounds them to U.rL
        ''' decimal places. For example, factor 1000 with rL=0 turns 1.2346 into 1235.
        ''' </summary>
        Public Sub ModifyUnitsDpoint(ByRef p As Dpoint, ByRef U As UnitConversion, ByVal DoRound As Boolean)
            p.X *= U.L
            p.Y *= U.L
            If DoRound Then
                p.X = Math.Round(p.X, U.rL)
                p.Y = Math.Round(p.Y, U.rL)
            End If

        End Sub


        ''' <summary>
        ''' Tests the segment (x1,y1)-(x2,y2) against every edge, including the closing edge from
        ''' the last point to the first. It returns the hit nearest (x1,y1) and sets AngInt to the
        ''' angle of the edge that was hit. With no hit it returns (x1,y1) and leaves AngInt
        ''' unchanged. The outline needs at least one point.
        ''' </summary>
        Public Function FindClosestIntersectionWithPath(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef AngInt As Double) As ModMain.Dpoint
            Dim IP As New List(Of Dpoint)
            Dim G As New List(Of Double)
            Dim xint As Double
            Dim yint As Double
            For i = 0 To pt.Count - 2
                If LineSegmentsIntesect(x1, y1, x2, y2, pt(i).X, pt(i).Y, pt(i + 1).X, pt(i + 1).Y, xint, yint) Then
                    IP.Add(New Dpoint With {.X = xint, .Y = yint})
                    G.Add(FindAnglefromX(pt(i), pt(i + 1)))
                End If
            Next
            Dim n As Integer = pt.Count - 1
            If LineSegmentsIntesect(pt(n).X, pt(n).Y, pt(0).X, pt(0).Y, x1, y1, x2, y2, xint, yint) Then
                IP.Add(New Dpoint With {.X = xint, .Y = yint})
                G.Add(FindAnglefromX(pt(n), pt(0)))
            End If
            ' Among several hits, the first one found at the smallest distance wins, because only
            ' a strictly shorter distance replaces it.
            If IP.Count > 1 Then
                Dim mi As Integer = 0
                Dim dmin As Double = Math.Sqrt((IP(0).X - x1) ^ 2 + (IP(0).Y - y1) ^ 2)
                Dim d As Double
                For i = 1 To IP.Count - 1
                    d = Math.Sqrt((IP(i).X - x1) ^ 2 + (IP(i).Y - y1) ^ 2)
                    If d < dmin Then
                        dmin = d
                        mi = i
                    End If
                Next
                AngInt = G(mi)
                Return IP(mi)
            ElseIf IP.Count = 1 Then
                AngInt = G(0)
                Return IP(0)
            Else
                Return New Dpoint With {.X = x1, .Y = y1}
            End If
        End Function
        Public Function CalculateArea() As Double
            Return Region_Area(pt, True)
        End Function
        ''' <summary>
        ''' A Nothing list returns 0, the Double default. The list must not be empty, since pt(0) is
        ''' read first; the three functions below follow the same rule.
        ''' </summary>
        Public Function GetMaxY() As Double
            If pt Is Nothing Then Exit Function
            Dim ymax As Double = pt(0).Y
            Dim i As Integer
            For i = 1 To pt.Count - 1
                ymax = Math.Max(pt(i).Y, ymax)
            Next
            Return ymax
        End Function
        Public Function GetMinY() As Double
            If pt Is Nothing Then Exit Function
            Dim ymin As Double = pt(0).Y
            Dim i As Integer
            For i = 1 To pt.Count - 1
                ymin = Math.Min(pt(i).Y, ymin)
            Next
            Return ymin
        End Function
        Public Function GetMaxX() As Double
            If pt Is Nothing Then Exit Function
            Dim xmax As Double = pt(0).X
            Dim i As Integer
            For i = 1 To pt.Count - 1
                xmax = Math.Max(pt(i).X, xmax)
            Next
            Return xmax
        End Function
        Public Function GetMinX() As Double
            If pt Is Nothing Then Exit Function
            Dim xmin As Double = pt(0).X
            Dim i As Integer
            For i = 1 To pt.Count - 1
                xmin = Math.Min(pt(i).X, xmin)
            Next
            Return xmin
        End Function
        Public Function IsClockWise() As Boolean
            Return Path_IsClockWise(pt)
        End Function

        ''' <summary>
        ''' Shifts every point by DX horizontally and DZ vertically. Each element is replaced by a
        ''' new Dpoint rather than changed through the indexer.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DZ As Double)
            If pt Is Nothing Then Exit Sub
            For i As Integer = 0 To pt.Count - 1
                pt(i) = New Dpoint With {.X = pt(i).X + DX, .Y = pt(i).Y + DZ}
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Holds a 3D outline plus four indices into PT. iXMin and iXMax mark the source section's X
    ''' extremes, and iYMIN and iYMAX mark the lowest and highest Z. A value of -1 means unset: the
    ''' area and centroid methods then return 0, and ReturnAngleXY uses a fallback.
    ''' </summary>
    Public Class PerimeterLine3D
        Public Name As String
        Public PT As New List(Of Node3D)
        Public iXMin As Integer = -1
        Public iXMax As Integer = -1
        Public iYMIN As Integer = -1
        Public iYMAX As Integer = -1
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean)
            For Each ii In PT
                ii.ModifyUnits(u, DoRound)
            Next
        End Sub

        ''' <summary> Generates from  2D cross section perimeter Plane and positions to location of section
        ''' </summary> 
        Public Sub GenerateAndPosition(ByRef P As PerimeterLine, ByRef y As Double, ByRef DIR As sNodeCl, ByRef nC As sNodeCl, ByRef SCLX As Double, ByRef SCLY As Double)
            ' Only a strictly larger or smaller X replaces an index, so ties keep the first point.
            ' The indices come from the 2D section before any transform and stay valid because
            ' later steps keep point order.
            iXMin = 0
            iXMax = 0
            Dim maxv As Double = P.pt(0).X
            Dim minv As Double = P.pt(0).X
            Dim Z As Double = P.pt(0).Y
            Dim i As Integer
            For i = 0 To P.pt.Count - 1
                If P.pt(i).X > maxv Then
                    iXMax = i
                    maxv = P.pt(i).X
                End If
                If P.pt(i).X < minv Then
                    iXMin = i
                    minv = P.pt(i).X
                End If
            Next
            ' The order matters: lift into the Y=0 plane, scale, rotate in plan, then translate to
            ' nC. Translating earlier would make scaling and rotation act about a point far from
            ' the section and move it away from nC.
            SetFrom2Dsection(P, 0)
            ' Width scales by SCLX and height (now Z) by SCLY; Y is still 0 here, so its factor is
            ' 1.
            Scale(SCLX, 1, SCLY)
            Dim DN As Double = Math.Sqrt(DIR.x ^ 2 + DIR.y ^ 2)
            If DN <> 0 Then
                ' Takes the direction's plan angle shifted by a full turn. The rotation centre is
                ' a new Node3D at its default coordinates, and a zero-length DIR skips rotation,
                ' leaving the section in the XZ plane.
                Dim a As Double = FindAnglefromX(DIR.x, DIR.y, 0, 0) - (2 * PI)
                Dim n As New Node3D
                RotateInPlan(a, n)
            End If
            Transpose(nC.x, nC.y, nC.z)
            SetMinYminYmax()
        End Sub
        ''' <summary>
        ''' Despite the name, this records the indices of the lowest and highest Z in iYMIN and
        ''' iYMAX. Ties keep the earlier point, and an empty or Nothing list leaves both indices
        ''' unchanged.
        ''' </summary>
        Public Sub SetMinYminYmax()
            Dim i As Integer
            Dim maxv As Double
            Dim minv As Double
            If PT Is Nothing Then Exit Sub
            If PT.Count = 0 Then Exit Sub
            minv = PT(0).Z
            maxv = PT(0).Z
            iYMAX = 0
            iYMIN = 0
            For i = 0 To PT.Count - 1
                If PT(i).Z > maxv Then
                    iYMAX = i
                    maxv = PT(i).Z
                End If
                If PT(i).Z < minv Then
                    iYMIN = i
                    minv = PT(i).Z
                End If
            Next
        End Sub
        ''' <summary>
        ''' The 2D X stays X and the 2D Y becomes Z, so the section stands upright in the Y=0 plane;
        ''' the y argument is not used.
        ''' </summary>
        Public Sub SetFrom2Dsection(ByRef P As PerimeterLine, ByRef y As Double)
            PT.Clear()
            For Each pp In P.pt
                Dim p3 As New Node3D With {.X = pp.X, .Z = pp.Y, .Y = 0}
                PT.Add(p3)
            Next
        End Sub
        ''' <summary>
        ''' Scales plan coordinates only, unlike Scale, which also scales Z.
        ''' </summary>
        Public Sub ScaleXY(ByRef SCLx As Double, ByRef SCLy As Double)
            For Each p In PT
                p.X *= SCLx
                p.Y *= SCLy
            Next
        End Sub
        Public Sub Transpose(ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)
            For Each p In PT
                p.X += DX
                p.Y += DY
                p.Z += DZ
            Next
        End Sub
        ''' <summary>
        ''' Rotates each node's plan position about NC's X and Y. Z is untouched, so elevations
        ''' survive any rotation.
        ''' </summary>
        Public Sub RotateInPlan(ByRef THETArad As Double, ByRef NC As Node3D)
            For Each p In PT
                Rotate_Coordinates(p.X, p.Y, NC.X, NC.Y, THETArad)
            Next
        End Sub
        Public Sub Scale(ByRef SCLX As Double, ByRef SCLY As Double, ByRef SCLZ As Double)
            For Each pp In PT
                pp.X *= SCLX
                pp.Y *= SCLY
                pp.Z *= SCLZ
            Next
        End Sub
        ''' <summary>
        ''' Writes only the nodes under a fixed element name; the name and the four indices are not
        ''' saved in this form.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter)
            MOD_XML.WriteNode3DListToXML(w, PT, "PerimeterLine3D", "ALL")
        End Sub
        ''' <summary>
        ''' Writes the full state in the layout ReadXML expects, with the integer indices converted
        ''' to text implicitly.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef GEN_NAME As String, ByRef ID As String)
            w.WriteStartElement(GEN_NAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("iXmin", iXMin)
            w.WriteElementString("iXmax", iXMax)
            w.WriteElementString("iYmax", iYMAX)
            w.WriteElementString("iYmin", iYMIN)
            MOD_XML.WriteNode3DListToXML(w, PT, "NODES", "ALL")
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Children are matched by local name, so their order doesn't matter. Unknown elements are
        ''' skipped, and index text converts implicitly to Integer.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNode)
            Dim v As Xml.XmlNode
            Dim ss As String
            For Each v In wl.ChildNodes
                ss = v.LocalName
                Select Case ss
                    Case "Name" : Name = v.InnerText
                    Case "iXmin" : iXMin = v.InnerText
                    Case "iXmax" : iXMax = v.InnerText
                    Case "iYmax" : iYMAX = v.InnerText
                    Case "iYmin" : iYMIN = v.InnerText
                    Case "NODES" : ReadNode3DListFromXML(v, PT)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Copies each node with Node3D.Clone, so rotating the copy, as the area and centroid
        ''' methods do, leaves the original in place. Passing Nothing returns Nothing.
        ''' </summary>
        Public Shared Function Clone(ByRef p1 As PerimeterLine3D) As PerimeterLine3D
            If p1 Is Nothing Then Return Nothing
            Dim p As New PerimeterLine3D
            p.Name = p1.Name
            p.iXMax = p1.iXMax
            p.iXMin = p1.iXMin
            p.iYMAX = p1.iYMAX
            p.iYMIN = p1.iYMIN
            For Each n In p1.PT
                p.PT.Add(n.Clone)
            Next
            Return p
        End Function
        ''' <summary>
        ''' Sums the distances between consecutive nodes, plus the edge back to the first node when
        ''' IsClosed. For example, a unit square of four nodes gives 3 open and 4 closed; fewer than
        ''' two nodes give 0.
        ''' </summary>
        Public Function ReturnPerimeterLength(ByVal IsClosed As Boolean) As Double
            Dim d As Double
            If PT Is Nothing Then Return 0
            If PT.Count <= 1 Then Return 0
            Dim i As Integer
            Dim N As Integer = PT.Count - 1
            For i = 0 To N - 1
                d += Node_Distance(PT(i), PT(i + 1))
            Next
            If IsClosed Then
                d += Node_Distance(PT(N), PT(0))
            End If
            Return d
        End Function
        ''' <summary>'
        ''' ''' THEN CALCULATE THE elevation area
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ReturnElevationArea() As Double
            ' Finds the node farthest from PT(0) and takes the plan angle of the line to it. A
            ' clone is then rotated about PT(0) by 2π minus that angle, turning the line toward X.
            ' The XZ area of that copy is the upright section's area rather than a foreshortened
            ' view.
            If iXMax < 0 Then Return 0
            If iXMin < 0 Then Return 0
            Dim N1 As Node3D = PT(0).Clone
            Dim iN2 As Integer = 0
            Dim L As Double
            Dim mdist As Double
            For i = 1 To PT.Count - 1
                L = Node_Distance(N1, PT(i))
                ' mdist starts at 0, so if every node coincides with PT(0), the second node stays
                ' PT(0) itself.
                If L > mdist Then
                    iN2 = i
                    mdist = L
                End If
            Next
            Dim N2 As Node3D = PT(iN2).Clone
            Dim ag As Double = FindAnglefromX(N1, N2)
            Dim per As PerimeterLine3D = Clone(Me)
            per.RotateInPlan(2 * PI - ag, N1)
            Dim A As Double = Region_AreaXZ(per.PT, True)
            Return A
        End Function
        ''' <summary>
        ''' Uses the same rotation as ReturnElevationArea. Rotating in plan keeps Z, so it leaves
        ''' the centroid's elevation unchanged and only keeps the XZ outline from collapsing. The
        ''' area computed first is overwritten by the centroid call.
        ''' </summary>
        Public Function ReturnCentroidElevation() As Double
            If iXMax < 0 Then Return 0
            If iXMin < 0 Then Return 0
            Dim N1 As Node3D = PT(0).Clone
            Dim iN2 As Integer = 0
            Dim L As Double
            Dim mdist As Double
            For i = 1 To PT.Count - 1
                L = Node_Distance(N1, PT(i))
                If L > mdist Then
                    iN2 = i
                    mdist = L
                End If
            Next
            Dim N2 As Node3D = PT(iN2).Clone
            Dim ag As Double = FindAnglefromX(N1, N2)
            Dim per As PerimeterLine3D = Clone(Me)
            per.RotateInPlan(2 * PI - ag, N1)
            Dim A As Double = Region_AreaXZ(per.PT, True)
            Dim Cg As Double
            ' Region_Area_Centroid_XZ puts the centroid's X in Cg and its Z (the elevation) in A.
            Region_Area_Centroid_XZ(per.PT, Cg, A)
            Return A
        End Function
        ''' <summary>
        ''' Stretches the outline about NodeREF. Each node is placed on the line through NodeREF
        ''' along the iXMin-to-iXMax axis at its plan distance times mx, and its height above
        ''' NodeREF is multiplied by mz. A factor of exactly 1 skips that dimension, and iXMin and
        ''' iXMax must be valid indices. For example, NodeREF at the origin, axis angle 0, node
        ''' (4,0,2), mx=1.5 and mz=2 give (6,0,4).
        ''' </summary>
        Public Sub Resize(ByRef mx As Double, ByRef mz As Double, ByRef NodeREF As Node3D)
            Dim ang As Double = FindAnglefromX(PT(iXMin), PT(iXMax))
            Dim D As Double
            Dim DZ As Double
            Dim a1 As Double
            Dim a2 As Double
            For Each p In PT
                D = Node_DistancePlan(p, NodeREF)
                DZ = p.Z - NodeREF.Z
                a1 = FindAnglefromX(NodeREF, p)
                a2 = a1 - ang
                If mx <> 1 Then
                    ' Only nodes whose bearing from NodeREF matches the axis angle to three
                    ' decimals go to the positive side; every other node is placed on the opposite
                    ' side.
                    If Math.Round(a2, 3) = 0 Then
                        p.X = NodeREF.X + D * Cos(ang) * mx
                        p.Y = NodeREF.Y + D * Sin(ang) * mx
                    Else
                        p.X = NodeREF.X - D * Cos(ang) * mx
                        p.Y = NodeREF.Y - D * Sin(ang) * mx
                    End If
                End If
                If mz <> 1 Then
                    p.Z = NodeREF.Z + DZ * mz
                End If
            Next
        End Sub
        ''' <summary>
        ''' Moves each node's plan position onto the line through NodeREF at AngleRAD. Nodes where
        ''' the projection reports failure stay put, and Z never changes.
        ''' </summary>
        Public Sub ProjectToDirectionAngle(ByVal AngleRAD As Double, ByRef NodeREF As Node3D)
            For Each N In PT
                Dim P As New Node3D
                If Mod_Math.FindProjectionPointToLineVector(NodeREF, AngleRAD, N, P) Then
                    N.X = P.X
                    N.Y = P.Y
                End If
            Next
        End Sub
        ''' <summary>
        ''' Returns the plan angle from the min-X node to the max-X node. With the indices unset, it
        ''' uses PT(0) to PT(CInt(Count/3)); for example, 7 nodes use PT(2). An exception in the
        ''' first branch returns 0, as do zero or one nodes.
        ''' </summary>
        Public Function ReturnAngleXY() As Double
            If PT.Count <= 1 Then Return 0
            If iXMax >= 0 And iXMin >= 0 Then
                Try
                    Return Mod_Math.FindAnglefromX(PT(iXMin), PT(iXMax))
                Catch ex As Exception

                End Try
            Else
                Return Mod_Math.FindAnglefromX(PT(0), PT(CInt(PT.Count / 3)))
            End If
        End Function
        ''' <summary>
        ''' Rotates the section by −theta about referenceNode so it lies parallel to XZ, then works
        ''' in 2D with Z stored in Y. A ray cast from the reference at angleRadians returns the
        ''' first edge hit in list order, rotated back by theta; the closing edge from the last node
        ''' to the first is not tested. With no hit it returns Nothing and leaves NormalVector
        ''' untouched.
        ''' </summary>
        Public Function FindIntersectionTraditional(referenceNode As Node3D, angleRadians As Double, ByRef NormalVector As Node3D) As Node3D
            ' Calculate gradient of the tunnel section

            Dim theta As Double = Me.ReturnAngleXY
            Dim adjustedN1 As New Node3D
            Dim adjustedN2 As New Node3D
            Dim Res As New Node3D
            adjustedN1 = PT(0).Clone
            Mod_Math.Rotate_Coordinates(adjustedN1.X, adjustedN1.Y, referenceNode.X, referenceNode.Y, -theta)
            Dim refXZ As New Node3D
            refXZ = referenceNode.Clone
            refXZ.Y = referenceNode.Z
            For i = 1 To Me.PT.Count - 1
                adjustedN2 = PT(i).Clone
                Mod_Math.Rotate_Coordinates(adjustedN2.X, adjustedN2.Y, referenceNode.X, referenceNode.Y, -theta)

                '' CONVERT Z TO Y
                Dim N1 As Node3D = adjustedN1.Clone
                Dim N2 As Node3D = adjustedN2.Clone
                N2.Y = N2.Z
                N1.Y = N1.Z
                Dim crosslineNormalAngle As Double
                If Mod_Math.VectorLineSegmentIntersect(refXZ, angleRadians, N1, N2, Res, True) Then
                    Dim pangle As Double = FindAnglefromX(adjustedN1.X, adjustedN1.Z, adjustedN2.X, adjustedN2.Z)
                    crosslineNormalAngle = pangle + PI / 2

                    ' The normal is the edge direction turned 90° in the XZ view, so which side it
                    ' faces follows the node order. Its horizontal part is split along theta, and
                    ' it has unit length because sin² + cos²(cos²θ + sin²θ) = 1.
                    NormalVector.Z = Sin(crosslineNormalAngle)
                    NormalVector.X = Cos(theta) * Cos(crosslineNormalAngle)
                    NormalVector.Y = Sin(theta) * Cos(crosslineNormalAngle)

                    ' The 2D result's Y holds the elevation, so it moves to Z, and Y takes the
                    ' reference's value before the rotation is undone.
                    Res = New Node3D With {.X = Res.X, .Y = referenceNode.Y, .Z = Res.Y}
                    Rotate_Coordinates(Res.X, Res.Y, referenceNode.X, referenceNode.Y, theta)
                    Return Res
                End If

                ' The rotated copy of the current node becomes the next edge's start, so each node
                ' is rotated only once.
                adjustedN1 = adjustedN2.Clone
            Next

            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the index of the node nearest N, keeping the first one on ties, or -1 for a
        ''' Nothing or empty list.
        ''' </summary>
        Public Function FindClosestPointIndex(ByRef N As Node3D) As Integer
            If PT Is Nothing Then Return -1
            If PT.Count = 0 Then Return -1
            Dim i As Integer
            Dim imin As Integer = 0
            Dim dmin As Double = Node_Distance(N, PT(0))
            For i = 1 To PT.Count - 1
                Dim D As Double = Node_Distance(N, PT(i))
                If D < dmin Then
                    imin = i
                    dmin = D
                End If
            Next
            Return imin
        End Function
    End Class
    Partial Public Class SectionForExtraction
        Public LiningCenterLine As PerimeterLine3D
        Public Type As Integer
        Public MatIndex As Integer
    End Class
End Module
End Namespace
