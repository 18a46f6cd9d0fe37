' Draws plan-view sensor markers (circles, squares, rectangles and a triangle) centred on a pixel
' point, and works out the highest alert level that applies to a sensor's reading on a date. Every
' marker is sized the same way: a base size chosen by MyI.UnitSystem is halved and scaled by
' PlanDrawScale and MyG.ScaleX, then clamped between 2 pixels and PixelSizeMax. Each marker's
' outline is also appended to the caller's GRP path, and DrawScaledText may add a label. Each
' drawing method creates and disposes its own pens and brushes. The alert code runs in a chain:
' find the reading for the date, collect alerts by tag, narrow them by sensor type and value type,
' test each against the reading, and return the maximum IMPORTANCE_LEVEL, taken over value types
' 0, 1 and 2 by the AllTypes functions.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    Partial Public Class SensorCollection

        ''' <summary>
        ''' Plain circle with a horizontal and vertical cross whose arms reach past the rim. Worked
        ''' example with UnitSystem not 1, PlanDrawScale 2 and ScaleX 100: 0.15*0.5*2 = 0.15, times
        ''' 100 gives r1 = 15. Then r2 = Max(18.75, 16) rounds to 19, and r1 becomes a diameter of
        ''' 30. The circle's bounding box is 30 by 30 at (x1-15, y1-15), and the cross arms run from
        ''' x1-19 to x1+19.
        ''' </summary>
        Public Sub DrawPlanCircleNoFillCross(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String)
            Dim nRadiusInMeters As Double = 0.15
            ' UnitSystem 1 selects the larger base size 0.5 instead of 0.15; either value is
            ' halved on the next line to give the radius before scaling.
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            ' The 2-pixel floor keeps the marker visible at small zoom, and PixelSizeMax caps it
            ' when zoomed in. CInt rounds half to even, so 2.5 becomes 2.
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            ' w1 keeps the radius, because r1 is doubled further down and from then on holds the
            ' diameter.
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            ' The arm half-length is 1.25 times the radius, but always at least one pixel past the
            ' rim. With r1 = 2, Max(2.5, 3) gives 3.
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            ' From here r1 is the diameter; it serves both as the ellipse width and height and as
            ' the size hint handed to DrawScaledText.
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1
            ' The cross is drawn before the circle, so the circle's outline sits on top where they
            ' meet.
            g.DrawLine(Pf, x1 - r2, y1, x1 + r2, y1)
            g.DrawLine(Pf, x1, y1 - r2, x1, y1 + r2)
            g.DrawEllipse(Pf, x1 - w1, y1 - w1, r1, r1)
            ' Only the circle goes into GRP, not the cross lines, so the accumulated path holds
            ' just the marker's outline.
            GRP.AddEllipse(x1 - w1, y1 - w1, r1, r1)
            If OptShowText Then
                ' The label is drawn last, in the front colour, above and to the right of the
                ' centre.
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            ' Brushes and pens hold GDI+ handles, so each one is disposed here instead of being
            ' left to the garbage collector.
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Same circle as DrawPlanCircleNoFillCross, but the cross is turned 45 degrees into an X.
        ''' </summary>
        Public Sub DrawPlanCircleNoFillX(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            ' 0.707 is about cos 45°, so each diagonal arm has about the same length as the
            ' straight arms of the cross variant. For r2 = 19 this gives 13, and the arm from the
            ' centre to (13, 13) is about 18.4 pixels long.
            r2 = CInt(r2 * 0.707)
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1
            g.DrawLine(Pf, x1 - r2, y1 - r2, x1 + r2, y1 + r2)
            g.DrawLine(Pf, x1 + r2, y1 - r2, x1 - r2, y1 + r2)
            g.DrawEllipse(Pf, x1 - w1, y1 - w1, r1, r1)
            GRP.AddEllipse(x1 - w1, y1 - w1, r1, r1)
            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Circle split into four quarter-pies in alternating colours, with an X along the quarter
        ''' boundaries and an outline on top.
        ''' </summary>
        Public Sub DrawPlanCircleFillDiagX(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r2 = CInt(r2 * 0.707)
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1
            ' GDI+ measures pie angles in degrees clockwise from the positive x-axis on a y-down
            ' surface. The sweeps 45–135, 135–225, 225–315 and 315–45 are the bottom, left, top
            ' and right quarters. Bottom and top get the front colour; left and right get the back
            ' colour.
            g.FillPie(B1, px, py, r1, r1, 45, 90)
            g.FillPie(B2, px, py, r1, r1, 135, 90)
            g.FillPie(B1, px, py, r1, r1, 225, 90)
            g.FillPie(B2, px, py, r1, r1, 315, 90)
            ' The diagonals are drawn after the fills and lie exactly on the 45° pie edges, so
            ' they outline the quarters; drawing them first would let the fills cover them.
            g.DrawLine(Pf, x1 - r2, y1 - r2, x1 + r2, y1 + r2)
            g.DrawLine(Pf, x1 + r2, y1 - r2, x1 - r2, y1 + r2)
            g.DrawEllipse(Pf, x1 - w1, y1 - w1, r1, r1)
            GRP.AddEllipse(x1 - w1, y1 - w1, r1, r1)
            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Outline-only square of side 2*w1, centred on (x1, y1) and rotated by angDEG about that
        ''' centre. angDEG arrives as Double and is narrowed to Single for RotateAt.
        ''' </summary>
        Public Sub DrawPlanBoxNoFill(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Double)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1

            ' The corners are listed clockwise from top-left, then closed into one figure, so the
            ' path is a single closed quadrilateral.
            Dim cpt(0 To 3) As Drawing.PointF
            Dim gp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            cpt(0).X = px
            cpt(0).Y = py
            cpt(1).X = x1 + w1
            cpt(1).Y = py
            cpt(2).X = cpt(1).X
            cpt(2).Y = y1 + w1
            cpt(3).X = cpt(0).X
            cpt(3).Y = cpt(2).Y
            gp.AddLines(cpt)               ' Make the closed gp.
            gp.CloseFigure()
            ' A zero angle skips building the matrix. A non-zero angle rotates the path points
            ' about the marker centre, which on this y-down surface turns the square clockwise for
            ' positive degrees.
            If angDEG <> 0 Then
                Dim p As New System.Drawing.PointF
                p.X = x1
                p.Y = y1
                Dim theMatrix As New Drawing2D.Matrix
                theMatrix.RotateAt(CSng(angDEG), p)
                gp.Transform(theMatrix)
                theMatrix.Dispose()
            End If

            g.DrawPath(Pf, gp)
            ' The rotated square, not its unrotated form, is added to GRP, so the caller's path
            ' matches what was drawn.
            GRP.AddPath(gp, True)
            gp.Dispose()

            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Box with an optional back-colour fill and an unrotated cross. Because r1 already holds
        ''' the diameter, the box spans x1-w1 to x1+2*w1 and y1-w1 to y1+w1. With w1 = 15 it is 45
        ''' by 30 pixels, and (x1, y1) sits a third of the way in from the left edge.
        ''' </summary>
        Public Sub DrawPlanBoxFillCross(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Single, ByRef OptFill As Boolean)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1

            Dim cpt(0 To 3) As Drawing.PointF
            Dim gp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            cpt(0).X = px
            cpt(0).Y = py
            cpt(1).X = x1 + r1
            cpt(1).Y = py
            cpt(2).X = cpt(1).X
            cpt(2).Y = py + r1
            cpt(3).X = cpt(0).X
            cpt(3).Y = cpt(2).Y
            gp.AddLines(cpt)
            gp.CloseFigure()
            If angDEG <> 0 Then
                Dim p As New System.Drawing.PointF
                p.X = x1
                p.Y = y1
                Dim theMatrix As New Drawing2D.Matrix
                theMatrix.RotateAt(angDEG, p)
                gp.Transform(theMatrix)
                theMatrix.Dispose()
            End If
            ' The fill comes before DrawPath so the front-colour outline stays visible on top of
            ' it.
            If OptFill Then
                g.FillPath(B2, gp)
            End If
            g.DrawPath(Pf, gp)
            GRP.AddPath(gp, True)
            gp.Dispose()
            ' The cross uses unrotated screen coordinates, so it stays horizontal and vertical
            ' whatever angDEG is; only the box turns.
            g.DrawLine(Pf, x1 - r2, y1, x1 + r2, y1)
            g.DrawLine(Pf, x1, y1 - r2, x1, y1 + r2)

            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Centred square of side 2*w1, filled with the back colour when OptFill is set, with an X
        ''' through the centre.
        ''' </summary>
        Public Sub DrawPlanBoxNoFillDiagX(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Single, ByRef OptFill As Boolean)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1

            Dim cpt(0 To 3) As Drawing.PointF
            Dim gp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            cpt(0).X = px
            cpt(0).Y = py
            cpt(1).X = x1 + w1
            cpt(1).Y = py
            cpt(2).X = cpt(1).X
            ' py + 2*w1 equals y1 + w1, so this box is symmetric about the centre, unlike the box
            ' in DrawPlanBoxFillCross.
            cpt(2).Y = py + 2 * w1
            cpt(3).X = cpt(0).X
            cpt(3).Y = cpt(2).Y
            gp.AddLines(cpt)               ' Make the closed gp.
            gp.CloseFigure()
            If angDEG <> 0 Then
                Dim p As New System.Drawing.PointF
                p.X = x1
                p.Y = y1
                Dim theMatrix As New Drawing2D.Matrix
                theMatrix.RotateAt(angDEG, p)
                gp.Transform(theMatrix)
                theMatrix.Dispose()
            End If
            If OptFill Then
                g.FillPath(B2, gp)
            End If
            g.DrawPath(Pf, gp)
            GRP.AddPath(gp, True)
            gp.Dispose()
            ' The diagonals are not shortened by 0.707 here, so they end at (±r2, ±r2) from the
            ' centre. With w1 = 15 and r2 = 19 they reach past the square's corners at ±15 and are
            ' not rotated with it.
            g.DrawLine(Pf, x1 - r2, y1 - r2, x1 + r2, y1 + r2)
            g.DrawLine(Pf, x1 + r2, y1 - r2, x1 - r2, y1 + r2)
            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Uses the same 3*w1 by 2*w1 off-centre box as DrawPlanBoxFillCross, but draws the
        ''' unrotated diagonal X instead of the straight cross.
        ''' </summary>
        Public Sub DrawPlanBoxFillDiagX(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Single, ByRef OptFill As Boolean)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1

            Dim cpt(0 To 3) As Drawing.PointF
            Dim gp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            cpt(0).X = px
            cpt(0).Y = py
            cpt(1).X = x1 + r1
            cpt(1).Y = py
            cpt(2).X = cpt(1).X
            cpt(2).Y = py + r1
            cpt(3).X = cpt(0).X
            cpt(3).Y = cpt(2).Y
            gp.AddLines(cpt)
            gp.CloseFigure()
            If angDEG <> 0 Then
                Dim p As New System.Drawing.PointF
                p.X = x1
                p.Y = y1
                Dim theMatrix As New Drawing2D.Matrix
                theMatrix.RotateAt(angDEG, p)
                gp.Transform(theMatrix)
                theMatrix.Dispose()
            End If
            If OptFill Then
                g.FillPath(B2, gp)
            End If
            g.DrawPath(Pf, gp)
            GRP.AddPath(gp, True)
            gp.Dispose()
            g.DrawLine(Pf, x1 - r2, y1 - r2, x1 + r2, y1 + r2)
            g.DrawLine(Pf, x1 + r2, y1 - r2, x1 - r2, y1 + r2)
            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Rectangle 3*w1 wide and 4*w1 tall, centred vertically on y1, optionally filled, rotated
        ''' about (x1, y1).
        ''' </summary>
        Public Sub DrawPlanRectFill(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Single, ByRef OptFill As Boolean)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            ' Starting the top edge two radii above the centre, with a height of r1*2 = 4*w1,
            ' places the rectangle from y1-2*w1 to y1+2*w1. With w1 = 15 that is 60 pixels tall
            ' and 45 wide, running from x1-15 to x1+30.
            py = y1 - w1 * 2

            Dim cpt(0 To 3) As Drawing.PointF
            Dim gp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            cpt(0).X = px
            cpt(0).Y = py
            cpt(1).X = x1 + r1
            cpt(1).Y = py
            cpt(2).X = cpt(1).X
            cpt(2).Y = py + r1 * 2
            cpt(3).X = cpt(0).X
            cpt(3).Y = cpt(2).Y
            gp.AddLines(cpt)               ' Make the closed gp.
            gp.CloseFigure()
            If angDEG <> 0 Then
                Dim p As New System.Drawing.PointF
                p.X = x1
                p.Y = y1
                Dim theMatrix As New Drawing2D.Matrix
                theMatrix.RotateAt(angDEG, p)
                gp.Transform(theMatrix)
                theMatrix.Dispose()
            End If
            If OptFill Then
                g.FillPath(B2, gp)
            End If
            g.DrawPath(Pf, gp)
            GRP.AddPath(gp, True)
            gp.Dispose()
            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Same rotated rectangle as DrawPlanRectFill, plus a 2-pixel line through the centre that
        ''' turns with it.
        ''' </summary>
        Public Sub DrawPlanRectFillCross(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Single, ByRef OptFill As Boolean)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            Dim msngSeg As Integer
            px = x1 - w1
            py = y1 - w1 * 2

            Dim cpt(0 To 3) As Drawing.PointF
            Dim gp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            cpt(0).X = px
            cpt(0).Y = py
            cpt(1).X = x1 + r1
            cpt(1).Y = py
            cpt(2).X = cpt(1).X
            cpt(2).Y = py + r1 * 2
            cpt(3).X = cpt(0).X
            cpt(3).Y = cpt(2).Y
            gp.AddLines(cpt)
            gp.CloseFigure()
            If angDEG <> 0 Then
                Dim p As New System.Drawing.PointF
                p.X = x1
                p.Y = y1
                Dim theMatrix As New Drawing2D.Matrix
                theMatrix.RotateAt(angDEG, p)
                gp.Transform(theMatrix)
                theMatrix.Dispose()
            End If
            If OptFill Then
                g.FillPath(B2, gp)
            End If
            g.DrawPath(Pf, gp)
            GRP.AddPath(gp, True)
            gp.Dispose()
            ' msngSeg is 1.5 times the diameter (3*w1), and the line runs 1.5*msngSeg = 4.5*w1
            ' each way from the centre. With w1 = 15 each half is 67.5 pixels, longer than the
            ' rectangle's 30-pixel half-height, so the line sticks out at both ends.
            msngSeg = CInt(1.5 * r1)
            Dim dbAngSeg As Double = 0
            ' The direction angle is 90° minus angDEG, with y subtracted because screen y grows
            ' downward. At angDEG = 0 this gives cos 0 for x and sin 1 for y, a vertical line. At
            ' 90 it gives a horizontal line whose former top end is now on the right, which is the
            ' same clockwise turn RotateAt applied to the rectangle. dbAngSeg adds a further
            ' offset and is 0 here.
            Dim x As Integer = CInt(x1 + 1.5 * msngSeg * Math.Cos(Math.PI / 2 - angDEG * Math.PI / 180 + dbAngSeg))
            Dim y As Integer = CInt(y1 - 1.5 * msngSeg * Math.Sin(Math.PI / 2 - angDEG * Math.PI / 180 + dbAngSeg))
            Dim x_ As Integer = CInt(x1 - 1.5 * msngSeg * Math.Cos(Math.PI / 2 - angDEG * Math.PI / 180 + dbAngSeg))
            Dim y_ As Integer = CInt(y1 + 1.5 * msngSeg * Math.Sin(Math.PI / 2 - angDEG * Math.PI / 180 + dbAngSeg))
            ' The width is widened only after the outline has been drawn, so just this centre line
            ' is 2 pixels thick.
            Pf.Width = 2
            g.DrawLine(Pf, x_, y_, x, y)
            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Downward-pointing triangle with two shrinking horizontal bars under its tip. Its top
        ''' edge is 2*r1 wide at y1-w1, and its apex is at x1, y1+3*w1. With w1 = 15 the top runs
        ''' from x1-30 to x1+30 at y1-15, and the apex is at y1+45.
        ''' </summary>
        Public Sub DrawPlanWater(ByRef g As Drawing.Graphics, ByRef BackColor As Drawing.Color, ByRef FrontColor As Drawing.Color, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef x1 As Integer, ByRef y1 As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef PlanDrawScale As Double, ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef angDEG As Single, ByRef OptFill As Boolean)
            Dim nRadiusInMeters As Double = 0.15
            If MyI.UnitSystem = 1 Then
                nRadiusInMeters = 0.5
            End If
            nRadiusInMeters *= 0.5
            nRadiusInMeters *= PlanDrawScale
            Dim r1 As Integer
            Dim w1 As Integer
            Dim r2 As Integer
            r1 = CInt(Math.Max(nRadiusInMeters * MyG.ScaleX, 2))
            r1 = System.Math.Min(r1, PixelSizeMax)
            w1 = r1

            Dim B1 As Drawing.Brush
            B1 = New Drawing.SolidBrush(FrontColor)
            Dim B2 As Drawing.Brush
            B2 = New Drawing.SolidBrush(BackColor)

            Dim Pf As Drawing.Pen
            Pf = New Drawing.Pen(FrontColor)
            r2 = CInt(Math.Max(r1 * 1.25, r1 + 1))
            r1 *= 2
            Dim px As Integer
            Dim py As Integer
            px = x1 - w1
            py = y1 - w1

            Dim cpt(0 To 2) As Drawing.PointF
            Dim gp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            cpt(0).X = x1 - r1
            cpt(0).Y = py
            cpt(1).X = x1 + r1
            cpt(1).Y = py
            cpt(2).X = x1
            cpt(2).Y = py + r1 * 2
            gp.AddLines(cpt)               ' Make the closed gp.
            gp.CloseFigure()
            If angDEG <> 0 Then
                Dim p As New System.Drawing.PointF
                p.X = x1
                p.Y = y1
                Dim theMatrix As New Drawing2D.Matrix
                theMatrix.RotateAt(angDEG, p)
                gp.Transform(theMatrix)
                theMatrix.Dispose()
            End If
            ' A second CloseFigure after the transform leaves the already-closed triangle as it
            ' is; the figure stays a single closed triangle for the fill, outline and GRP.
            gp.CloseFigure()
            If OptFill Then
                g.FillPath(B2, gp)
            End If
            g.DrawPath(Pf, gp)
            GRP.AddPath(gp, True)
            gp.Dispose()
            ' gp.Transform changed only the path, not the cpt array, so these bars are built from
            ' unrotated points. The first bar lies at the apex height and is 2*r1 wide. With w1 =
            ' 15 it runs from x1-30 to x1+30 at y1+45.
            cpt(0).Y = cpt(2).Y
            cpt(1).Y = cpt(2).Y
            g.DrawLine(Pf, cpt(0), cpt(1))
            ' The second bar is half as wide and r1/2 lower. With w1 = 15 it runs from x1-15 to
            ' x1+15 at y1+60. Neither bar follows angDEG.
            cpt(0).X = CSng(x1 - r1 / 2)
            cpt(1).X = CSng(x1 + r1 / 2)
            cpt(0).Y = CSng(cpt(2).Y + r1 / 2)
            cpt(1).Y = cpt(0).Y
            g.DrawLine(Pf, cpt(0), cpt(1))

            If OptShowText Then
                DrawScaledText(g, r1, x1, y1, TextToDraw, B1)
            End If
            B1.Dispose()
            B2.Dispose()
            Pf.Dispose()
        End Sub
        ''' <summary>
        ''' Draws the label with a font capped at 14 points, positioned above and right of the
        ''' centre. Every caller passes the marker diameter as r1.
        ''' </summary>
        Public Sub DrawScaledText(ByRef g As Drawing.Graphics, ByRef r1 As Integer, ByRef x1 As Integer, ByRef y1 As Integer, ByRef TextToDraw As String, ByRef MyB1 As Drawing.Brush)
            Dim FontMax As Integer
            ' FontMax is the diameter capped at 15. At 2 or less the label is skipped, because a
            ' font that small would not be readable.
            FontMax = System.Math.Min(r1, 15)
            If FontMax > 2 Then
                ' r1 is ByRef, so this clamp also lowers the caller's variable. Every caller here
                ' calls this method last and only disposes objects afterwards, so no later drawing
                ' reads the changed value.
                r1 = System.Math.Min(r1, 14)
                Dim myf As Drawing.Font
                myf = New Drawing.Font("Arial", r1, Drawing.FontStyle.Regular)
                ' The text's top edge is raised by the font size plus FontMax. For a 30-pixel
                ' diameter, FontMax is 15 and the size is 14, so the text starts at y1-29 and
                ' x1+3. For a 10-pixel diameter it starts at y1-20.
                g.DrawString(TextToDraw, myf, MyB1, x1 + 3, y1 - r1 - FontMax)
                myf.Dispose()
            End If
        End Sub
#Region "Critical Alert Level"
        ''' <summary>
        ''' Returns the highest importance level among alerts triggered by the sensor's reading on
        ''' MyDate, checked for value types 0, 1 and 2. It returns 0 when none apply or no reading
        ''' exists.
        ''' </summary>
        Public Function CriticalAlertLevelForChannelReadingAllTypes(ByRef MyDate As Date, ByRef iSENS As Integer, ByRef AL As List(Of SensorChannelAlert)) As Integer
            Dim CritAlert1 As Integer
            Dim CritAlert2 As Integer
            Dim CritAlert3 As Integer
            Dim CritAlert4 As Double
            CritAlert1 = CriticalAlertLevelForChannelReading(MyDate, iSENS, 0, AL)
            CritAlert2 = CriticalAlertLevelForChannelReading(MyDate, iSENS, 1, AL)
            CritAlert3 = CriticalAlertLevelForChannelReading(MyDate, iSENS, 2, AL)
            ' The maximum is kept in a Double only for Math.Max; the values are whole importance
            ' levels, so CInt returns them unchanged.
            CritAlert4 = Math.Max(CritAlert2, CritAlert1)
            CritAlert4 = Math.Max(CritAlert4, CritAlert3)
            Return CInt(CritAlert4)
        End Function
        ''' <summary>
        ''' MaxLev starts at 0, so a missing list, an empty list, or alerts with only negative
        ''' importance all yield 0. Each index returned by the check is used as a position in AL,
        ''' not in the filtered list.
        ''' </summary>
        Public Function CriticalAlertLevelForChannelReading(ByRef MyDate As Date, ByRef iSENS As Integer, ByRef VAL_TYP As Integer, ByRef AL As List(Of SensorChannelAlert)) As Integer
            Dim MyAlertList As List(Of Integer)
            MyAlertList = New List(Of Integer)
            MyAlertList = CheckListOfApplicableWarningsForChannelReading(MyDate, iSENS, VAL_TYP, AL)
            Dim MaxLev As Integer
            If MyAlertList IsNot Nothing Then
                For Each i As Integer In MyAlertList
                    MaxLev = Math.Max(MaxLev, AL(i).IMPORTANCE_LEVEL)
                Next
            End If
            Return MaxLev
        End Function
        ''' <summary>
        ''' Returns the AL positions of alerts that fire for one sensor, date and value type. It
        ''' returns Nothing when there is no reading for the date, no tagged alert for the sensor,
        ''' or none left after filtering by sensor type and value type. A non-Nothing result may
        ''' still be empty when no alert's IsApplicable test passes.
        ''' </summary>
        Public Function CheckListOfApplicableWarningsForChannelReading(ByRef MyDate As Date, ByRef iSENS As Integer, ByRef VAL_TYP As Integer, ByRef AL As List(Of SensorChannelAlert)) As List(Of Integer)
            Dim iREAD As Integer
            ' A negative index means no reading matched the date, so there are no values to test.
            iREAD = ReturnReadingIndexOnDate(MyDate)
            If iREAD < 0 Then
                Return Nothing
            End If
            Dim MyBaseApplicableAlerts As List(Of Integer)
            MyBaseApplicableAlerts = New List(Of Integer)
            Dim MyApplicableAlertsIndex As List(Of SensorChannelAlert)
            MyApplicableAlertsIndex = New List(Of SensorChannelAlert)
            Dim MyIndexes As List(Of Integer)
            MyIndexes = New List(Of Integer)
            Dim MYL As List(Of SensorChannelAlert)
            MYL = ReturnListOfBaseApplicableChannelAlerts(iSENS, AL)
            If MYL Is Nothing Then
                Return Nothing
            End If
            ' The filter returns the surviving alerts and fills MyIndexes in step with them. The
            ' loop below relies on that shared order to map each surviving alert back to its
            ' index.
            MyApplicableAlertsIndex = SensorChannelAlert.ReturnListOfAlertsBasedOnCriteria(MYL, Sensors(iSENS).TYPE, VAL_TYP, MyIndexes)
            Dim il As Integer
            il = -1
            If MyApplicableAlertsIndex Is Nothing Then
                Return Nothing
            End If
            Dim v1 As Double
            Dim d1 As Double
            Dim T1 As Date
            Dim VEL1 As Double
            If MyApplicableAlertsIndex.Count = 0 Then Return Nothing
            ' Every alert is tested against the same three numbers: the reading's VALUE, its
            ' DELTA, and a one-day change that only value type 2 computes.
            v1 = Readings(iREAD).READ(iSENS).VALUE
            d1 = Readings(iREAD).READ(iSENS).DELTA
            T1 = MyDate.AddDays(-1)
            VEL1 = 0
            ' For value type 2 the change is this reading's VALUE minus the VALUE of the reading
            ' found for one day earlier. For example, 12.5 now and 10.0 the day before gives 2.5.
            ' If no earlier reading is found, or for any other type, the change stays 0.
            Select Case VAL_TYP
                Case 2
                    Dim iread2 As Integer
                    iread2 = ReturnReadingIndexOnDate(T1)
                    If iread2 >= 0 Then
                        VEL1 = Readings(iREAD).READ(iSENS).VALUE - Readings(iread2).READ(iSENS).VALUE
                    End If
            End Select
            il = -1
            ' il is raised before the test so that it equals the position of L1 in
            ' MyApplicableAlertsIndex, which is also the matching slot in MyIndexes.
            For Each L1 As SensorChannelAlert In MyApplicableAlertsIndex
                il += 1
                If L1.IsApplicable(v1, d1, VEL1) = True Then
                    MyBaseApplicableAlerts.Add(MyIndexes(il))
                End If
            Next
            Return MyBaseApplicableAlerts
        End Function
        ''' <summary>
        ''' Resolves alert tags into alert objects from AL. A sensor's own AlertTags replace the
        ''' unqualified AlertTags list whenever it has at least one. Tags that ReturnFromTag cannot
        ''' resolve are skipped.
        ''' </summary>
        Public Function ReturnListOfBaseApplicableChannelAlerts(ByRef iSENS As Integer, ByRef AL As List(Of SensorChannelAlert)) As List(Of SensorChannelAlert)
            Dim MYL As List(Of SensorChannelAlert)
            MYL = New List(Of SensorChannelAlert)
            Dim T As String
            Dim L As SensorChannelAlert
            If Sensors(iSENS).AlertTags.Count = 0 Then
                For Each T In AlertTags
                    L = SensorChannelAlert.ReturnFromTag(AL, T)
                    If L IsNot Nothing Then
                        MYL.Add(L)
                    End If
                Next
            Else
                For Each T2 As String In Sensors(iSENS).AlertTags
                    Dim L2 As SensorChannelAlert = SensorChannelAlert.ReturnFromTag(AL, T2)
                    If L2 IsNot Nothing Then
                        MYL.Add(L2)
                    End If
                Next
            End If
            ' An empty result is returned as Nothing, which
            ' CheckListOfApplicableWarningsForChannelReading treats as having no alerts.
            If MYL.Count > 0 Then
                Return MYL
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Uses the same maximum over value types 0, 1 and 2 as
        ''' CriticalAlertLevelForChannelReadingAllTypes, but each level comes from
        ''' CriticalAlertLevelForProccessedChannelReading.
        ''' </summary>
        Public Function CriticalAlertLevelForProcessedChannelReadingAllTypes(ByRef MyDate As Date, ByRef iSENS As Integer, ByRef AL As List(Of SensorChannelAlert)) As Integer
            Dim CritAlert1 As Integer
            Dim CritAlert2 As Integer
            Dim CritAlert3 As Integer
            Dim CritAlert4 As Double
            CritAlert1 = CriticalAlertLevelForProccessedChannelReading(MyDate, iSENS, 0, AL)
            CritAlert2 = CriticalAlertLevelForProccessedChannelReading(MyDate, iSENS, 1, AL)
            CritAlert3 = CriticalAlertLevelForProccessedChannelReading(MyDate, iSENS, 2, AL)
            CritAlert4 = Math.Max(CritAlert2, CritAlert1)
            CritAlert4 = Math.Max(CritAlert4, CritAlert3)
            Return CInt(CritAlert4)
        End Function
#End Region
    End Class
End Module
End Namespace
