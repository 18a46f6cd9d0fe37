' Draws a detailed concrete section and answers queries about it. Rebars, steel beams and shear
' rebars are placed on a Graphics surface with a scale and a rotation, and markers are drawn for
' the plastic point, the neutral axis, the moment axis and the dimension labels. Members fill
' stress-based colours for slices and rebars, hit-test mouse points against GraphicsPath objects
' kept on the section and its bars, list the selected bars and compute a strength-weighted plastic
' centroid. MyPoly, MyRB, MyRV, GRP, IsSelected and Incline are shared by these members. Drawing
' must come before detection, because the rebar and shear-rebar paths are only filled while
' drawing, and the back colours must be set before drawing with OptShowStress.
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_Concrete
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.classPolygonSlice
Imports DEEPEX2014.Reports
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsteelCodeCheckings
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_Areas
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODdeepEXgeneral
Imports DEEPEX2014.MODdeepEXownObjects
Imports DEEPEX2014.MODgeometry
Imports DEEPEX2014.MODtextFiles
Imports DEEPEX2014.PLASTIC_SANDALIS
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.classReports
Imports DEEPEX2014.MODfonts
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MODcrossSections
Imports DEEPEX2014.HBuilderModule
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
    Partial Class ConcreteDetailedSection

        ''' <summary>
        ''' Draws one rebar. Its stored X and Y are scaled by MyI.ConvDX, rotated about the origin
        ''' by AngRadRef and mapped to pixels as Xo + x*SCL and Yo + y*SCL. Here y is added to Yo
        ''' directly rather than subtracted from a top edge as in the MyG-based members below.
        ''' </summary>
        Public Sub DrawPositionedRebarRotated(ByRef g As System.Drawing.Graphics, ByRef R As MOD_ConcreteDetailSection.RebarPositioned, ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef AngRadRef As Double, ByRef BaseColor As System.Drawing.Color, ByRef MyI As ProjectInformation)
            ' The path is created on first use and then handed to Draw_Rebar. DetectBar and
            ' DrawSelectedDetectionPaths later read the same R.GRP for hit-testing and
            ' highlighting.
            If R.GRP Is Nothing Then R.GRP = New System.Drawing.Drawing2D.GraphicsPath
            Dim xi As Double = R.X * MyI.ConvDX
            Dim yi As Double = R.Y * MyI.ConvDX
            Rotate_Coordinates(xi, yi, 0, 0, AngRadRef)
            Dim xd As Integer
            Dim yd As Integer
            xd = CInt(Xo + xi * SCL)
            yd = CInt(Yo + yi * SCL)
            ' Without stress display every bar takes BaseColor. With it, each bar takes its own
            ' MyBackColor, which SetBackColorsToRebars fills.
            If OptShowStress = False Then
                Draw_Rebar(g, R.RB, xd, yd, SCLR, BaseColor, R.GRP)
            Else
                Draw_Rebar(g, R.RB, xd, yd, SCLR, R.MyBackColor, R.GRP)
            End If
        End Sub
        ''' <summary>
        ''' R is passed element by element ByRef, so any path created for a bar stays on that array
        ''' element. A Nothing array draws nothing.
        ''' </summary>
        Public Sub DrawPositionedRebarsRotated(ByRef g As System.Drawing.Graphics, ByRef R() As MOD_ConcreteDetailSection.RebarPositioned, ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef AngRadRef As Double, ByRef BaseColor As System.Drawing.Color, ByRef MyI As ProjectInformation)
            If R Is Nothing = False Then
                For I As Integer = 0 To R.GetUpperBound(0)
                    DrawPositionedRebarRotated(g, R(I), OptShowStress, Xo, Yo, SCL, SCLR, AngRadRef, BaseColor, MyI)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Forwards each beam with the section C but always passes False as the stress flag. A
        ''' Nothing list draws nothing.
        ''' </summary>
        Public Sub DrawPositionedSteelBeamsRotated(ByRef g As System.Drawing.Graphics, ByRef C As ConcreteSection, ByRef R As List(Of PositionedSteelBeam), ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef AngRadRef As Double, ByRef MyI As ProjectInformation)
            If R Is Nothing = False Then
                For I As Integer = 0 To R.Count - 1
                    DrawPositionedSteelBeamRotated(g, C, R(I), False, Xo, Yo, SCL, SCLR, AngRadRef, MyI)
                Next
            End If
        End Sub
        ''' <summary>
        ''' The beam is drawn by Draw_SteelBeamSection in black. Its own Rotation plus the angle
        ''' returned by DEG(AngRadRef) sets its orientation, and Xo, Yo and SCLR are passed straight
        ''' through. GRP, when supplied, goes along to that routine.
        ''' </summary>
        Public Sub DrawPositionedSteelBeamRotated(ByRef g As System.Drawing.Graphics, ByRef C As ConcreteSection, ByRef R As PositionedSteelBeam, ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef AngRadRef As Double, ByRef MyI As ProjectInformation, Optional ByRef GRP As System.Drawing.Drawing2D.GraphicsPath = Nothing)
            Dim xi As Double = DEG(AngRadRef)
            Draw_SteelBeamSection(R.BM, R.BM.Rotation + xi, g, SCLR, Xo, Yo, Color.Black, Nothing, False, 0, False, Color.Black, GRP)
        End Sub
        ''' <summary>
        ''' Same loop as the overload above, but with no section and with the caller's optional GRP
        ''' passed to every beam, so all beams share one path.
        ''' </summary>
        Public Sub DrawPositionedSteelBeamsRotated(ByRef g As System.Drawing.Graphics, ByRef R As List(Of PositionedSteelBeam), ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef AngRadRef As Double, ByRef MyI As ProjectInformation, Optional ByRef GRP As System.Drawing.Drawing2D.GraphicsPath = Nothing)
            If R Is Nothing = False Then
                For I As Integer = 0 To R.Count - 1
                    DrawPositionedSteelBeamRotated(g, Nothing, R(I), False, Xo, Yo, SCL, SCLR, AngRadRef, MyI, GRP)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Draws the plastic-point marker with PL taken directly as pixel coordinates. With ER = 5
        ''' the result is a 10-pixel yellow disc, two filled quarter pies (0 to 90 and 180 to 270
        ''' degrees) giving a chequered target, and a cross 20 pixels wide.
        ''' </summary>
        Public Sub DrawPlasticPointAndAxis(ByRef g As System.Drawing.Graphics, ByRef Fcolor As System.Drawing.Color)
            Dim ER As Double = 5
            Dim ERint As Integer = ER
            Dim brush As New SolidBrush(Fcolor)
            Dim Fx As Single = PL.x
            Dim Fy As Single = PL.y
            g.FillEllipse(Brushes.Yellow, CSng(Fx - ERint), CSng(Fy - ERint), CSng(2 * ERint), CSng(2 * ERint))
            g.FillPie(brush, CSng(Fx - ERint), CSng(Fy - ERint), CSng(2 * ERint), CSng(2 * ERint), 0, 90)
            g.FillPie(brush, CSng(Fx - ERint), CSng(Fy - ERint), CSng(2 * ERint), CSng(2 * ERint), 180, 90)
            Dim pen As New Pen(Fcolor)
            g.DrawLine(pen, Fx, CSng(Fy - 2 * ER), Fx, CSng(Fy + 2 * ER))
            g.DrawLine(pen, CSng(Fx - 2 * ER), Fy, CSng(Fx + 2 * ER), Fy)
            pen.Dispose()
            brush.Dispose()
        End Sub
        ''' <summary>
        ''' Same marker, but PL is mapped from model coordinates. x is offset by MyG.Left and y is
        ''' measured down from MyG.Top, then scaled by SCL. ER = 10 doubles the size to a 20-pixel
        ''' disc and a 40-pixel cross.
        ''' </summary>
        Public Sub DrawPlasticPointAndAxis(ByRef g As System.Drawing.Graphics, ByRef Fcolor As System.Drawing.Color, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MyG As ProjectInformation)
            Dim ER As Double = 10
            Dim ERint As Integer = ER
            Dim brush As New SolidBrush(Fcolor)
            Dim Fx As Single = Xo + (PL.x - MyG.Left) * SCL
            Dim Fy As Single = Yo + (MyG.Top - PL.y) * SCL
            g.FillEllipse(Brushes.Yellow, CSng(Fx - ERint), CSng(Fy - ERint), CSng(2 * ERint), CSng(2 * ERint))
            g.FillPie(brush, CSng(Fx - ERint), CSng(Fy - ERint), CSng(2 * ERint), CSng(2 * ERint), 0, 90)
            g.FillPie(brush, CSng(Fx - ERint), CSng(Fy - ERint), CSng(2 * ERint), CSng(2 * ERint), 180, 90)
            Dim pen As New Pen(Fcolor)
            g.DrawLine(pen, Fx, CSng(Fy - 2 * ER), Fx, CSng(Fy + 2 * ER))
            g.DrawLine(pen, CSng(Fx - 2 * ER), Fy, CSng(Fx + 2 * ER), Fy)
            pen.Dispose()
            brush.Dispose()
        End Sub
        ''' <summary>
        ''' Labels the main sizes of the section outline MyPoly.polygons(1), which is indexed from
        ''' 1, using the vertex numbers each shape type expects. ConvD is 1, so values appear in
        ''' stored units followed by MyG.UnitD, rounded to three decimals. Types not listed draw
        ''' nothing.
        ''' </summary>
        Public Sub DrawDimensions(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MyG As ProjectInformation)
            Dim ERint As Integer = 8
            Dim MyF As New Font("Arial", ERint)
            Dim S As String
            Dim ConvD As Double = 1
            Dim n5 As String = MyG.UnitD
            Dim MaxNPE As New sNodeCl
            Dim MinNPE As New sNodeCl
            ' The last two arguments of each DrawDimension call before the text are a fixed 8 and
            ' a signed multiple of 8. The sign and size of the second one differ from case to case
            ' along with the endpoint order.
            Select Case Me.Type
                Case MOD_ConcreteDetailSection.TypeOfDetailedSection.Rectangle
                    S = "B= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).x - MyPoly.polygons(1).vertex(1).x) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(1), MyPoly.polygons(1).vertex(2), ERint, -2 * ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    S = "H= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).y - MyPoly.polygons(1).vertex(3).y) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(2), MyPoly.polygons(1).vertex(3), ERint, -ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                ' For round or symmetric outlines only the overall width is shown. The extreme
                ' nodes from armax and armin give it, for example min x -0.3 and max x 0.3 give
                ' "D= 0.6" followed by the unit.
                Case MOD_ConcreteDetailSection.TypeOfDetailedSection.I_Symm, MOD_ConcreteDetailSection.TypeOfDetailedSection.RebarSection, MOD_ConcreteDetailSection.TypeOfDetailedSection.Tubular
                    MaxNPE = MyPoly.armax(MyPoly.polygons(1).vertex)
                    MinNPE = MyPoly.armin(MyPoly.polygons(1).vertex)
                    Dim DD As Double = (MaxNPE.x - MinNPE.x)
                    S = "D= " & Math.Round(Math.Abs(DD * ConvD), 3) & " " & n5
                    ' Copying the max y onto the min node makes both ends share one y, so the
                    ' dimension runs horizontally.
                    MinNPE.y = MaxNPE.y
                    DrawDimension(g, MinNPE, MaxNPE, ERint, -2 * ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                Case MOD_ConcreteDetailSection.TypeOfDetailedSection.I
                    S = "Bf= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).x - MyPoly.polygons(1).vertex(1).x) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(1), MyPoly.polygons(1).vertex(2), ERint, -2 * ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    S = "Tf= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).y - MyPoly.polygons(1).vertex(3).y) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(2), MyPoly.polygons(1).vertex(3), ERint, -ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    S = "Bw= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(5).x - MyPoly.polygons(1).vertex(6).x) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(5), MyPoly.polygons(1).vertex(6), ERint, -3 * ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    ' A point is built with the x of vertex 1 and the y of vertex 6, directly
                    ' below or above vertex 1, so the H dimension is vertical.
                    MinNPE.y = MyPoly.polygons(1).vertex(6).y
                    MinNPE.x = MyPoly.polygons(1).vertex(1).x
                    S = "H= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(1).y - MyPoly.polygons(1).vertex(6).y) * ConvD, 3) & " " & n5
                    DrawDimension(g, MinNPE, MyPoly.polygons(1).vertex(1), ERint, -ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                Case MOD_ConcreteDetailSection.TypeOfDetailedSection.I_Rot
                    S = "Bf= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).x - MyPoly.polygons(1).vertex(1).x) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(1), MyPoly.polygons(1).vertex(2), ERint, 2 * ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    S = "Tf= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).y - MyPoly.polygons(1).vertex(3).y) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(3), MyPoly.polygons(1).vertex(2), ERint, -ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    S = "Bw= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(5).x - MyPoly.polygons(1).vertex(6).x) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(6), MyPoly.polygons(1).vertex(5), ERint, -ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    MinNPE.y = MyPoly.polygons(1).vertex(6).y
                    MinNPE.x = MyPoly.polygons(1).vertex(1).x
                    S = "H= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(1).y - MyPoly.polygons(1).vertex(6).y) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(1), MinNPE, ERint, -ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                ' Again the same labels. Here Bw is drawn from vertex 6 to 5 with a positive
                ' offset.
                Case MOD_ConcreteDetailSection.TypeOfDetailedSection.I_InvRot
                    S = "Bf= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).x - MyPoly.polygons(1).vertex(1).x) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(1), MyPoly.polygons(1).vertex(2), ERint, -2 * ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    S = "Tf= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(2).y - MyPoly.polygons(1).vertex(3).y) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(2), MyPoly.polygons(1).vertex(3), ERint, 0 - ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    S = "Bw= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(5).x - MyPoly.polygons(1).vertex(6).x) * ConvD, 3) & " " & n5
                    DrawDimension(g, MyPoly.polygons(1).vertex(6), MyPoly.polygons(1).vertex(5), ERint, +ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
                    MinNPE.y = MyPoly.polygons(1).vertex(6).y
                    MinNPE.x = MyPoly.polygons(1).vertex(1).x
                    S = "H= " & Math.Round(Math.Abs(MyPoly.polygons(1).vertex(1).y - MyPoly.polygons(1).vertex(6).y) * ConvD, 3) & " " & n5
                    DrawDimension(g, MinNPE, MyPoly.polygons(1).vertex(1), ERint, -ERint, S, Color.Black, MyF, Xo, Yo, SCL, MyG)
            End Select
            MyF.Dispose()

        End Sub
        ''' <summary>
        ''' Colours the sliced polygons by compressive stress. Slices from index 1 up are scanned
        ''' for the largest absolute stress. If every stress is zero, colours are left untouched.
        ''' </summary>
        Public Sub SetBackColorsToSlices()
            Dim colors(3) As System.Drawing.Color
            Dim MaxSt As Double
            For I As Integer = 1 To MyPoly.slicedPolygons.Count - 1
                MaxSt = Math.Max(Math.Abs(MyPoly.slicedPolygons(I).ResultS.stress), MaxSt)
            Next I
            If MaxSt = 0 Then Exit Sub
            colors(0) = Color.LightGray
            colors(1) = Color.Blue
            colors(2) = Color.Green
            colors(3) = Color.Red
            Dim FR As Double
            For I As Integer = 1 To MyPoly.slicedPolygons.Count - 1
                ' FR is each slice's share of the peak. For example, a peak of 20 and a slice at
                ' -10 give FR 0.5, which interpolatedColor turns into a colour from the
                ' four-colour list.
                FR = Math.Abs(MyPoly.slicedPolygons(I).ResultS.stress / MaxSt)
                MyPoly.slicedPolygons(I).MyBackColor = interpolatedColor(FR, colors)
                ' Any slice with zero or positive stress is reset to light grey, so only negative
                ' stresses keep a graded colour.
                If MyPoly.slicedPolygons(I).ResultS.stress >= 0 Then MyPoly.slicedPolygons(I).MyBackColor = colors(0)
            Next I
        End Sub
        ''' <summary>
        ''' Colours each rebar by where its stress s lies between the lowest and highest bar stress.
        ''' </summary>
        Public Sub SetBackColorsToRebars()
            Dim colors(2) As System.Drawing.Color
            Dim MaxSt As Double
            Dim MinSt As Double
            Dim FR As Double
            Dim dS As Double
            If MyRB Is Nothing Then Exit Sub
            ' MaxSt and MinSt start at 0, so the range always includes zero. Stresses 100 and 200
            ' give MinSt 0 and MaxSt 200, and a bar at 100 then gets FR 0.5 in the
            ' yellow-black-violet scale.
            For I As Integer = 0 To MyRB.GetUpperBound(0)
                MaxSt = Math.Max(MyRB(I).s, MaxSt)
                MinSt = Math.Min(MyRB(I).s, MinSt)
            Next I
            colors(0) = Color.Yellow
            colors(1) = Color.Black
            colors(2) = Color.Violet
            dS = MaxSt - MinSt
            For I As Integer = 0 To MyRB.GetUpperBound(0)
                ' If all stresses are zero the range is empty, so division is avoided and every
                ' bar gets the middle colour, black.
                If dS <> 0 Then
                    FR = Math.Abs((MyRB(I).s - MinSt) / dS)
                    MyRB(I).MyBackColor = interpolatedColor(FR, colors)
                Else
                    MyRB(I).MyBackColor = colors(1)
                End If
            Next I
        End Sub
        ''' <summary>
        ''' Builds and draws a shear rebar as a closed polyline through R.POS in model coordinates.
        ''' x is offset by MyG.Left and y is measured down from MyG.Top, both scaled by SCL.
        ''' </summary>
        Public Sub DrawShearRebar(ByRef g As System.Drawing.Graphics, ByRef R As RebarShear, ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyG As ProjectInformation)
            If R.GRP Is Nothing Then R.GRP = New System.Drawing.Drawing2D.GraphicsPath
            ' The path is cleared on each call, so it holds only the current outline for later
            ' highlighting.
            R.GRP.Reset()
            Dim I As Integer
            Dim N As Integer = R.POS.GetUpperBound(0)
            Dim PointX As Integer = (Xo + (R.POS(I).x - MyG.Left) * SCL)
            Dim PointY As Integer = (Yo + (MyG.Top - R.POS(I).y) * SCL)
            Dim XX, YY As Integer
            For I = 1 To N
                XX = Xo + (R.POS(I).x - MyG.Left) * SCL
                YY = Yo + (MyG.Top - R.POS(I).y) * SCL
                R.GRP.AddLine(PointX, PointY, XX, YY)
                PointX = XX
                PointY = YY
            Next
            R.GRP.CloseFigure()
            Dim P As New System.Drawing.Pen(Color.DarkGray)
            ' Pen width is the bar diameter times SCLR, never below 1 pixel. For example, D 0.012
            ' and SCLR 500 give 6 pixels.
            P.Width = Math.Max(1, R.RB.D * SCLR)
            g.DrawPath(P, R.GRP)
            P.Dispose()
        End Sub
        ''' <summary>
        ''' Same outline as DrawShearRebar, but points are placed relative to the pixel point X1A,
        ''' Y1A, use SCLR as the only scale and have y negated so upward is up on screen.
        ''' </summary>
        Public Sub DrawShearRebarAtRefPoint(ByRef g As System.Drawing.Graphics, ByRef R As RebarShear, ByRef OptShowStress As Boolean, ByRef X1A As Integer, ByRef Y1A As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef THETArad As Double)
            If R.GRP Is Nothing Then R.GRP = New System.Drawing.Drawing2D.GraphicsPath
            R.GRP.Reset()
            Dim I As Integer
            Dim N As Integer = R.POS.GetUpperBound(0)
            Dim PointX As Integer
            Dim PointY As Integer
            Dim XX, YY As Integer
            ' With no rotation the points are mapped directly, which skips the Rotate_Coordinates
            ' calls.
            If THETArad = 0 Then
                PointX = X1A + R.POS(I).x * SCLR
                PointY = Y1A + (-R.POS(I).y) * SCLR
                For I = 1 To N
                    XX = X1A + R.POS(I).x * SCLR
                    YY = Y1A + (-R.POS(I).y) * SCLR
                    R.GRP.AddLine(PointX, PointY, XX, YY)
                    PointX = XX
                    PointY = YY
                Next
            Else
                ' Each point is rotated by THETArad about (0, 0) and the rotated values are read
                ' back from xo and yo. In the loop the centre arguments are passed as (y, x), but
                ' both are zero, so the order has no effect.
                Dim xo As Double = R.POS(I).x
                Dim yo As Double = R.POS(I).y
                Dim x As Double = 0 : Dim y As Double = 0
                Rotate_Coordinates(xo, yo, x, y, THETArad)
                PointX = X1A + xo * SCLR
                PointY = Y1A + (-yo) * SCLR
                For I = 1 To N
                    xo = R.POS(I).x
                    yo = R.POS(I).y
                    y = 0 : x = 0
                    Rotate_Coordinates(xo, yo, y, x, THETArad)
                    XX = X1A + xo * SCLR
                    YY = Y1A + (-yo) * SCLR
                    R.GRP.AddLine(PointX, PointY, XX, YY)
                    PointX = XX
                    PointY = YY
                Next
            End If
            ' With a single point, N is 0, no lines are added and the closed figure is empty.
            R.GRP.CloseFigure()
            Dim P As New System.Drawing.Pen(Color.DarkGray)
            P.Width = Math.Max(1, R.RB.D * SCLR)
            g.DrawPath(P, R.GRP)
            P.Dispose()
        End Sub

        ''' <summary>
        ''' Starts from the centroid of polygons(1) mapped to pixels. It draws a red dashed leader
        ''' along the Incline angle and a blue leader labelled "M+" a quarter turn from it.
        ''' </summary>
        Public Sub DrawMomentAxis(ByRef g As System.Drawing.Graphics, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As ProjectInformation)
            Dim THA As Double = Incline
            Dim Fx As Single = Xo + (MyPoly.polygons(1).centroid.x - MyG.Left) * SCL
            Dim Fy As Single = Yo + (MyG.Top - MyPoly.polygons(1).centroid.y) * SCL
            Dim PEN As New System.Drawing.Pen(Drawing.Color.Red, 2)
            PEN.DashStyle = Drawing.Drawing2D.DashStyle.Dash
            DrawLeaderFrom(g, Fx, Fy, 100, THA, 2, 0, " ", PEN, MyFontMedium, 100)
            PEN.Color = Color.DarkBlue
            PEN.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            DrawLeaderFrom(g, Fx, Fy, 40, THA - Math.PI / 2, 20, 0, "M+", PEN, MyFontMedium, 0)
            PEN.Dispose()
            ' For zero inclination no angle arc or reference line is drawn. The pen has already
            ' been disposed before this exit.
            If THA = 0 Then Exit Sub
            ' Angles above pi are folded back by pi, so 210 degrees (about 3.665 rad) is labelled
            ' "30deg".
            If THA > Math.PI Then THA -= Math.PI
            DrawLeaderAngle(g, Fx, Fy, 2 * Math.PI, 2 * Math.PI - THA, 1, 4, 40, Math.Round(THA * 180 / Math.PI, 1) & "deg", Drawing.Color.DarkBlue, MyFontMedium)
            ' A 50-pixel horizontal line marks the zero direction that the angle arc is measured
            ' from.
            g.DrawLine(System.Drawing.Pens.DarkBlue, Fx, Fy, Fx + 50, Fy)
        End Sub
        ''' <summary>
        ''' Draws the neutral-axis marker at MyNA, a model point mapped like the other MyG-based
        ''' members. The two filled quarters are turned by Incline in degrees.
        ''' </summary>
        Public Sub DrawNA_Axis(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MyG As ProjectInformation, ByRef MyNA As sNodeCl, ByRef r1 As Integer, ByRef Fcolor As System.Drawing.Color, ByRef Fcolor2 As System.Drawing.Color)
            ' r1 is passed ByRef, so a zero radius is changed to 1 in the caller's variable as
            ' well, which avoids a zero-size marker.
            If r1 = 0 Then r1 = 1
            Dim ER As Integer = r1
            Dim brush As New SolidBrush(Fcolor)
            Dim brush2 As New SolidBrush(Fcolor2)
            Dim Fx As Single = Xo + (MyNA.x - MyG.Left) * SCL
            Dim Fy As Single = Yo + (MyG.Top - MyNA.y) * SCL
            Dim Th As Double = Incline
            Dim Thd As Double = (Th * 180) / Math.PI

            g.FillEllipse(brush2, CSng(Fx - ER), CSng(Fy - ER), CSng(2 * ER), CSng(2 * ER))
            g.FillPie(brush, CSng(Fx - ER), CSng(Fy - ER), CSng(2 * ER), CSng(2 * ER), CSng(0 + Thd), 90)
            g.FillPie(brush, CSng(Fx - ER), CSng(Fy - ER), CSng(2 * ER), CSng(2 * ER), CSng(180 + Thd), 90)
            Dim penNA As New Pen(Fcolor)
            ' The axis line is 300 pixels long through the marker at angle Th. Its sine terms are
            ' subtracted because screen y grows downward. At Th = 0 it runs from Fx-150 to Fx+150
            ' at height Fy.
            g.DrawLine(penNA, CSng(Fx + 150 * Math.Cos(Th)), CSng(Fy - 150 * Math.Sin(Th)), CSng(Fx - 150 * Math.Cos(Th)), CSng(Fy + 150 * Math.Sin(Th)))
            ' A tick of length 6*r1 is drawn perpendicular to the axis. At Th = 0 it is vertical,
            ' from Fy-3*r1 to Fy+3*r1.
            g.DrawLine(penNA, CSng(Fx + 3 * r1 * Math.Sin(Th)), CSng(Fy + 3 * r1 * Math.Cos(Th)), CSng(Fx - 3 * r1 * Math.Sin(Th)), CSng(Fy - 3 * r1 * Math.Cos(Th)))
            penNA.Dispose()
            brush.Dispose()
            brush2.Dispose()

        End Sub
        ''' <summary>
        ''' Refreshes the selection flags for a pixel point, which must be in the same coordinate
        ''' space as the last drawing. Only the section flag and the MyRB flags are updated here,
        ''' and errors are skipped.
        ''' </summary>
        Public Sub SetDetectionStates(ByRef x As Integer, ByRef y As Integer)
            On Error Resume Next
            IsSelected = IsDetected(x, y)
            If MyRB Is Nothing = False Then
                For I As Integer = 0 To MyRB.GetUpperBound(0)
                    MyRB(I).IsSelected = DetectBar(MyRB(I), x, y)
                Next
            End If
        End Sub
        ''' <summary>
        ''' False is set before the test, so if GRP is Nothing the failing call is skipped and the
        ''' result stays False.
        ''' </summary>
        Public Function IsDetected(ByRef x As Integer, ByRef y As Integer) As Boolean
            On Error Resume Next
            IsDetected = False
            IsDetected = GRP.IsVisible(x, y)
        End Function
        ''' <summary>
        ''' Same pattern as IsDetected. A bar whose path was never created by drawing reports False.
        ''' </summary>
        Public Function DetectBar(ByRef R As MOD_ConcreteDetailSection.RebarPositioned, ByRef x As Integer, y As Integer) As Boolean
            On Error Resume Next
            DetectBar = False
            DetectBar = R.GRP.IsVisible(x, y)
        End Function
        ''' <summary>
        ''' Outlines the selected section, MyRB bars and MyRV bars with MyHighlightPen using their
        ''' stored paths. A path that cannot be drawn is skipped because of the error handler.
        ''' </summary>
        Public Sub DrawSelectedDetectionPaths(ByRef g As System.Drawing.Graphics)
            On Error Resume Next
            If IsSelected = True Then
                g.DrawPath(MyHighlightPen, GRP)
            End If
            If MyRB Is Nothing = False Then
                For I As Integer = 0 To MyRB.GetUpperBound(0)
                    If MyRB(I).IsSelected = True Then
                        g.DrawPath(MyHighlightPen, MyRB(I).GRP)
                    End If
                Next
            End If
            If MyRV Is Nothing = False Then
                For I As Integer = 0 To MyRV.Count - 1
                    If MyRV(I).IsSelected = True Then
                        g.DrawPath(MyHighlightPen, MyRV(I).GRP)
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Builds one line per selected bar with its GROUP, a 1-based ID and its size name. IDs
        ''' restart at 1 for MyRV, so the two lists can both report "ID: 1".
        ''' </summary>
        Public Function ReturnRebarDetectionString() As String
            ReturnRebarDetectionString = ""
            If MyRB Is Nothing = False Then
                For I As Integer = 0 To MyRB.GetUpperBound(0)
                    If MyRB(I).IsSelected = True Then
                        ReturnRebarDetectionString &= MyRB(I).GROUP & " rebar, ID: " & CStr(I + 1) & ", size " & MyRB(I).RB.Name & vbCrLf
                    End If
                Next
            End If
            ' The Count is used as a truth value, so any nonzero count enters the loop.
            If MyRV.Count Then
                For I As Integer = 0 To MyRV.Count - 1
                    If MyRV(I).IsSelected = True Then
                        ReturnRebarDetectionString &= MyRV(I).GROUP & " rebar, ID: " & CStr(I + 1) & ", size " & MyRV(I).RB.Name & vbCrLf
                    End If
                Next
            End If
            ' With nothing selected, the message string lstr(61) is returned instead of an empty
            ' string.
            If ReturnRebarDetectionString = "" Then
                ReturnRebarDetectionString = lstr(61)
            End If
        End Function

        ''' <summary>
        ''' Returns the centroid weighted by strength, with concrete area A at Fcd and each bar area
        ''' at Fyd - Fcd. The bar term adds steel strength in excess of the concrete it displaces. A
        ''' Nothing MyPoly yields a new, unset node.
        ''' </summary>
        Public Function ReturnPlasticCentroid(ByRef Fcd As Double, ByRef Fyd As Double) As sNodeCl
            If MyPoly Is Nothing Then
                Dim EmptyNode As New sNodeCl
                Return EmptyNode
            End If
            Dim A As Double = MyPoly.polygons(1).area
            Dim FX As Double = MyPoly.polygons(1).centroid.x * A * Fcd
            Dim FY As Double = MyPoly.polygons(1).centroid.y * A * Fcd
            Dim Fb As Double = 0
            Dim FE_X As Double = 0
            Dim FE_Y As Double = 0
            If MyRB Is Nothing = False Then
                ' RF is fixed at 1, so each bar counts with its full Ast. Bar X and Y are used as
                ' stored, without the ConvDX factor used when drawing.
                Dim RF As Double = 1
                For I As Integer = 0 To MyRB.GetUpperBound(0)
                    Fb += MyRB(I).RB.Ast * RF
                    FE_X += MyRB(I).RB.Ast * RF * MyRB(I).X * (Fyd - Fcd)
                    FE_Y += MyRB(I).RB.Ast * RF * MyRB(I).Y * (Fyd - Fcd)
                Next
            End If
            Dim MyNP As New sNodeCl
            ' For example, A 1000, Fcd 20, centroid x 0, Fyd 400 and one bar of Ast 10 at x 100
            ' give 380000 / (20000 + 3800), which is about 15.966387. With Fcd 0 and no bars the
            ' denominator is zero and the result is NaN.
            MyNP.x = Math.Round(((FX + FE_X)) / (A * Fcd + Fb * (Fyd - Fcd)), 6)
            MyNP.y = Math.Round(((FY + FE_Y)) / (A * Fcd + Fb * (Fyd - Fcd)), 6)
            Return MyNP
        End Function

    End Class

End Module
End Namespace
