' Builds one outline polygon from coordinate arrays and draws it filled, together with its slices
' as outlined, numbered pieces. The polygon, slice and vertex lists are used from index 1: slot 0
' of polygons is an empty placeholder, and every drawing loop starts at 1. Each edge runs from a
' vertex to the vertex named by its linkNext, not simply to the next list entry. The scaled
' overloads map world points to the screen as Xo + (x - MyG.Left) * SCL and Yo + (MyG.Top - y) *
' SCL, which flips y. They also collect what they draw into the caller's GraphicsPath GRPD.
Namespace DEEPEX2014


Public Class classPolygonSlice
    Inherits classPolygonSliceBase

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Shifts the zero-based input arrays into 1-based arrays. For example, 3 points in aX1 give
    ''' ax(0..3) with ax(1) = aX1(0) and ax(0) left at 0. The outline is stored as polygons(1).
    ''' klish and spacing are kept, and slicing runs only when OptReslice is set.
    ''' </summary>
    Public Sub New(ByVal aX1() As Double, ByVal aY1() As Double, ByVal in_gwnia As Double, ByVal in_spacing As Double, ByVal OptReslice As Boolean)
        '-------------
        'create a polygon from outline coordinate arrays
        '--------------
        Dim n1 As Integer = aX1.GetUpperBound(0) + 1
        ' Declaring with upper bound n1 gives n1 + 1 slots, so indices 1..n1 hold the points.
        Dim ax(n1) As Double
        Dim ay(n1) As Double
        For i As Integer = 1 To n1
            ax(i) = aX1(i - 1)
            ay(i) = aY1(i - 1)
        Next
        ' The empty polygon added first fills index 0, so the real outline lands at index 1, where
        ' all drawing code looks for it.
        Me.polygons.Clear()
        Me.polygons.Add(New sPolygonCl)
        Me.polygons.Add(New sPolygonCl(ax, ay))
        klish = in_gwnia
        spacing = in_spacing

        ' Slices with the same angle and spacing just stored in klish and spacing.
        If OptReslice Then Me.reslice(in_gwnia, in_spacing)


    End Sub


    ''' <summary>
    ''' Draws in raw world coordinates with no offset or scale: a light gray fill and then a black
    ''' outline. The OptDrawSliced branch draws nothing.
    ''' </summary>
    Public Sub drawMe(ByRef surf As System.Drawing.Graphics, ByRef OptDrawSliced As Boolean)
        '--draw me
        'get pens and brushes
        Dim pen1 As New Pen(System.Drawing.Color.DarkOrange, 0)
        Dim brush1 As New SolidBrush(Color.LightGray)

        ' sDrawPolygon takes its fill colour from polygons(1), so it must be set before the call.
        Me.polygons(1).MyBackColor = Color.LightGray

        Call sDrawPolygon(Me.polygons, Pens.Black, surf)
        Call sDrawPolygonOutLine(Me.polygons(1), Pens.Black, surf)

        'draw sliced zones

        Dim penSliced As New Pen(Color.Green, 0)


        If OptDrawSliced Then

        End If 'draw me

    End Sub

    ''' <summary>
    ''' Scaled view: fills the outline, then draws each slice outline with its centroid marked and
    ''' its index written beside it. Mapping example: with Xo = 10, MyG.Left = 100, SCL = 2 and x =
    ''' 105, the screen x is 10 + 5 * 2 = 20.
    ''' </summary>
    Friend Sub drawMe(
                       ByRef surf As System.Drawing.Graphics,
                       ByRef OptDrawSliced As Boolean,
                        ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double,
                        ByRef MyG As MODprojectInfo.ProjectInformation,
                        ByRef GRPD As Drawing2D.GraphicsPath)
        'now used for the view of sliced polygon on the main window
        '------------------------------

        '--draw me
        'get pens and brushes
        Dim pen1 As New Pen(System.Drawing.Color.DarkOrange, 0)
        Dim brush1 As New SolidBrush(Color.LightGray)
        ' Clears GRPD before the fill adds this polygon's path to it.
        GRPD.Reset()

        Me.polygons(1).MyBackColor = Color.LightGray

        Call sDrawPolygon(Me.polygons, Pens.Black, surf, Xo, Yo, SCL, MyG, GRPD)


        'draw sliced zones

        Dim penSliced As New Pen(Color.Green, 0)
        Dim penSliceCenter As New Pen(Color.Red, 0)


        If OptDrawSliced Then
            ' Slice 0 is skipped. With Count = 4, slices 1 and 2 get the green pen and slice 3,
            ' the last, gets crimson.
            For i As Integer = 1 To Me.slicedPolygons.Count - 1
                If i = (Me.slicedPolygons.Count - 1) Then
                    Using penLast As New Pen(Color.Crimson, 0)
                        Call sDrawPolygonOutLine(Me.slicedPolygons(i), _
                                                 penLast, _
                                                 surf, Xo, Yo, SCL, MyG, GRPD)
                    End Using
                Else
                    ' Each outline call resets GRPD and then holds only that slice's pieces.
                    Call sDrawPolygonOutLine(Me.slicedPolygons(i), _
                                               penSliced, _
                                               surf, Xo, Yo, SCL, MyG, GRPD)

                End If

                '---draw centroid
                surf.DrawEllipse(penSliceCenter, CSng(Xo + (Me.slicedPolygons(i).centroid.x - MyG.Left) * SCL) - 2, CSng(Yo + (MyG.Top - Me.slicedPolygons(i).centroid.y) * SCL) - 2, 4, 4)

                'write id number of centroid

                Using fontsliced As New System.Drawing.Font("Arial", 8)
                    ' The label is placed at the centroid's screen x, 6 pixels above its y. The
                    ' centroid circle drawn just before is 4 by 4, offset by 2 so it is centred on
                    ' that point.
                    surf.DrawString(i.ToString, fontsliced, Brushes.Black,
                                       New PointF(CSng(Xo + (Me.slicedPolygons(i).centroid.x - MyG.Left) * SCL),
                                                  CSng(Yo + (MyG.Top - Me.slicedPolygons(i).centroid.y) * SCL) - 6))
                End Using

            Next i

        End If 'draw me

    End Sub
    ''' <summary>
    ''' Same as the previous overload, except that the caller picks the fill colour. Passing
    ''' SaddleBrown gives the hatched fill.
    ''' </summary>
    Friend Sub drawMe(
                       ByRef surf As System.Drawing.Graphics,
                       ByRef OptDrawSliced As Boolean,
                        ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double,
                        ByRef MyG As MODprojectInfo.ProjectInformation,
                        ByRef GRPD As Drawing2D.GraphicsPath, ByRef MyColor As Color)
        'now used for the view of sliced polygon on the main window
        '------------------------------

        '--draw me
        'get pens and brushes
        Dim pen1 As New Pen(System.Drawing.Color.DarkOrange, 0)
        Dim brush1 As New SolidBrush(Color.LightGray)
        GRPD.Reset()

        ' sDrawPolygon compares this colour with SaddleBrown to choose between a hatch brush and a
        ' solid brush.
        Me.polygons(1).MyBackColor = MyColor

        Call sDrawPolygon(Me.polygons, Pens.Black, surf, Xo, Yo, SCL, MyG, GRPD)


        'draw sliced zones

        Dim penSliced As New Pen(Color.Green, 0)
        Dim penSliceCenter As New Pen(Color.Red, 0)


        If OptDrawSliced Then
            For i As Integer = 1 To Me.slicedPolygons.Count - 1
                If i = (Me.slicedPolygons.Count - 1) Then
                    Call sDrawPolygonOutLine(Me.slicedPolygons(i), _
                                             New Pen(Color.Crimson, 0), _
                                             surf, Xo, Yo, SCL, MyG, GRPD)
                Else
                    Call sDrawPolygonOutLine(Me.slicedPolygons(i), penSliced, _
                                             surf, Xo, Yo, SCL, MyG, GRPD)

                End If

                '---draw centroid
                surf.DrawEllipse(penSliceCenter, CSng(Xo + (Me.slicedPolygons(i).centroid.x - MyG.Left) * SCL) - 2, CSng(Yo + (MyG.Top - Me.slicedPolygons(i).centroid.y) * SCL) - 2, 4, 4)

                'write id number of centroid

                Dim fontsliced As New System.Drawing.Font("Arial", 8)
                surf.DrawString(i.ToString, fontsliced, Brushes.Black,
                                   New PointF(CSng(Xo + (Me.slicedPolygons(i).centroid.x - MyG.Left) * SCL),
                                              CSng(Yo + (MyG.Top - Me.slicedPolygons(i).centroid.y) * SCL) - 6))

            Next i

        End If 'draw me

    End Sub
    ''' <summary>
    ''' Fills every ring from index 1 in raw coordinates as one path. The brush colour always comes
    ''' from poly(1).
    ''' </summary>
    Private Sub sDrawPolygon(ByVal poly As List(Of sPolygonCl), ByVal penP As Pen, ByRef surf As System.Drawing.Graphics)
        'draw
        'ornaments regarding the polygon shape
        Dim pen1 As New Pen(Color.Purple, 0)
        Dim brush1 As New SolidBrush(poly(1).MyBackColor)

        Dim GPath As New System.Drawing.Drawing2D.GraphicsPath
        For h As Integer = 1 To poly.Count - 1 'multipolygon
            For i As Integer = 1 To poly(h).vertex.Count - 1
                GPath.AddLine(CSng(poly(h).vertex(i).x), CSng(poly(h).vertex(i).y), CSng(poly(h).vertex(poly(h).vertex(i).linkNext).x), CSng(poly(h).vertex(poly(h).vertex(i).linkNext).y))
            Next i
        Next h
        GPath.CloseFigure()
        'fill it
        surf.FillPath(brush1, GPath)


    End Sub
    ''' <summary>
    ''' Scaled fill of all rings from index 1. Each ring is closed as its own figure. A GraphicsPath
    ''' fills in Alternate mode by default, so a ring lying inside another is left unfilled.
    ''' </summary>
    Private Sub sDrawPolygon(ByVal poly As List(Of sPolygonCl),
                             ByVal penP As Pen,
                             ByRef surf As System.Drawing.Graphics,
                             ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double,
                             ByRef MyG As MODprojectInfo.ProjectInformation,
                             ByRef GRPD As Drawing2D.GraphicsPath)
        'draw
        'using Xo,Yo, SCL


        'ornaments regarding the polygon shape
        'surface area: use colored hatch

        Dim pen1 As New Pen(Color.Purple, 0)
        Dim brush1 As Object


        ' Only SaddleBrown selects the diagonal hatch; any other colour fills solid.
        If Color.SaddleBrown = poly(1).MyBackColor Then
            brush1 = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.SandyBrown, Color.SaddleBrown)
        Else
            brush1 = New SolidBrush(poly(1).MyBackColor)
        End If


        Dim GPath As New System.Drawing.Drawing2D.GraphicsPath
        For h As Integer = 1 To poly.Count - 1 'multipolygon
            For i As Integer = 1 To poly(h).vertex.Count - 1
                ' Screen y grows downward, so y is taken as Top minus y. For example, Yo = 10, Top
                ' = 50, y = 40 gives 10 + 10 * SCL.
                GPath.AddLine(CSng(Xo + (poly(h).vertex(i).x - MyG.Left) * SCL),
                              CSng(Yo + (MyG.Top - poly(h).vertex(i).y) * SCL),
                              CSng(Xo + (poly(h).vertex(poly(h).vertex(i).linkNext).x - MyG.Left) * SCL),
                              CSng(Yo + (MyG.Top - poly(h).vertex(poly(h).vertex(i).linkNext).y) * SCL))


            Next i
            GPath.CloseFigure()
        Next h
        GPath.CloseFigure()
        'fill it
        surf.FillPath(brush1, GPath)
        ' With connect set to True, the added figure may join the last figure already in GRPD.
        GRPD.AddPath(GPath, True)
        ' The cast is needed because brush1 is declared as Object so that it can hold either brush
        ' type.
        DirectCast(brush1, Brush).Dispose()
        GPath.Dispose()


    End Sub

    ''' <summary>
    ''' Single-polygon form of the scaled fill, reachable from the rest of the assembly. It has the
    ''' same mapping, the same brush choice and the same append to GRPD.
    ''' </summary>
    Friend Sub sDrawPolygon(ByVal poly As sPolygonCl, _
                             ByVal penP As Pen, _
                             ByRef surf As System.Drawing.Graphics, _
                             ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, _
                             ByRef MyG As MODprojectInfo.ProjectInformation, _
                             ByRef GRPD As Drawing2D.GraphicsPath)
        'draw
        'using Xo,Yo, SCL


        'ornaments regarding the polygon shape
        'surface area: use colored hatch

        Dim pen1 As New Pen(Color.Purple, 0)
        Dim brush1 As Object


        If Color.SaddleBrown = poly.MyBackColor Then
            brush1 = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.SandyBrown, Color.SaddleBrown)
        Else
            brush1 = New SolidBrush(poly.MyBackColor)
        End If


        Dim GPath As New System.Drawing.Drawing2D.GraphicsPath
        For i As Integer = 1 To poly.vertex.Count - 1
            GPath.AddLine(CSng(Xo + (poly.vertex(i).x - MyG.Left) * SCL), CSng(Yo + (MyG.Top - poly.vertex(i).y) * SCL), CSng(Xo + (poly.vertex(poly.vertex(i).linkNext).x - MyG.Left) * SCL), CSng(Yo + (MyG.Top - poly.vertex(poly.vertex(i).linkNext).y) * SCL))

        Next i
        GPath.CloseFigure()
        GPath.CloseFigure()
        'fill it
        surf.FillPath(brush1, GPath)
        GRPD.AddPath(GPath, True)
        DirectCast(brush1, Brush).Dispose()
        GPath.Dispose()


    End Sub

    ''' <summary>
    ''' Outlines one polygon in raw coordinates. The closing figure joins the last edge's end back
    ''' to the first edge's start.
    ''' </summary>
    Private Sub sDrawPolygonOutLine(ByVal poly As sPolygonCl, ByVal penP As Pen, ByRef surf As System.Drawing.Graphics)
        Dim GPath As New System.Drawing.Drawing2D.GraphicsPath
        For i As Integer = 1 To poly.vertex.Count - 1
            GPath.AddLine(CSng(poly.vertex(i).x),
                               CSng(poly.vertex(i).y),
                               CSng(poly.vertex(poly.vertex(i).linkNext).x),
                               CSng(poly.vertex(poly.vertex(i).linkNext).y))
        Next i
        GPath.CloseFigure()

        surf.DrawPath(penP, GPath)

    End Sub
    ''' <summary>
    ''' Draws an outline that may be broken into separate pieces. An inactive link from vertex i
    ''' ends the current piece, and an inactive back link on the next vertex skips that edge. Each
    ''' drawn edge is numbered at its start vertex. GRPD is reset and then receives every piece, so
    ''' anything the caller put in it earlier is lost.
    ''' </summary>
    Private Sub sDrawPolygonOutLine(ByVal poly As sPolygonCl,
                        ByVal penP As Pen,
                        ByRef surf As System.Drawing.Graphics,
                               ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double,
                                ByRef MyG As MODprojectInfo.ProjectInformation, ByRef GRPD As Drawing2D.GraphicsPath)
        Dim GPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim mypaths As New List(Of Drawing2D.GraphicsPath)
        ' Counts drawn edges from 1, so it also serves as the next edge label.
        Dim thisPathcount As Integer = 1

        For i As Integer = 1 To poly.vertex.Count - 1
            ' Stores the finished piece and begins a fresh path for the edges that follow.
            If poly.vertex(i).linkNextIsInactive Then
                GPath.StartFigure()
                mypaths.Add(GPath)

                GPath = New System.Drawing.Drawing2D.GraphicsPath
            Else
                ' The next vertex rejects the link back to this one, so no edge is drawn.
                ' StartFigure keeps the next edge from being joined to the previous one.
                If poly.vertex(poly.vertex(i).linkNext).linkPrevIsInactive Then
                    GPath.StartFigure()
                    Continue For
                End If
                GPath.AddLine(CSng(Xo + (poly.vertex(i).x - MyG.Left) * SCL),
                                 CSng(Yo + (MyG.Top - poly.vertex(i).y) * SCL),
                                 CSng(Xo + (poly.vertex(poly.vertex(i).linkNext).x - MyG.Left) * SCL),
                                 CSng(Yo + (MyG.Top - poly.vertex(poly.vertex(i).linkNext).y) * SCL))
                Using font1 As New System.Drawing.Font("Arial", 6)
                    surf.DrawString(thisPathcount.ToString, font1, Brushes.Black,
                                       New PointF(CSng(Xo + (poly.vertex(i).x - MyG.Left) * SCL),
                                                  CSng(Yo + (MyG.Top - poly.vertex(i).y) * SCL) - 6))
                End Using
                ' After the loop this equals vertex.Count only when every vertex 1..Count-1
                ' produced an edge. For example, 4 vertices with all links active give 5.
                thisPathcount += 1
            End If
        Next i
        ' GRPD is ByRef, so a path created here replaces the caller's Nothing.
        If GRPD Is Nothing Then GRPD = New Drawing2D.GraphicsPath
        ' Closes the last piece only when no link was broken or skipped, so a broken outline stays
        ' open.
        If thisPathcount = poly.vertex.Count Then GPath.CloseFigure()
        mypaths.Add(GPath)

        GRPD.Reset()
        For Each p As System.Drawing.Drawing2D.GraphicsPath In mypaths
            ' A failure adding or drawing one piece is swallowed, and the remaining pieces are
            ' still drawn.
            Try
                GRPD.AddPath(p, False)

                surf.DrawPath(penP, p)
            Catch ex As Exception

            End Try
        Next

    End Sub


End Class

End Namespace
