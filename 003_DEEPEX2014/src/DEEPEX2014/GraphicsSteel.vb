' Draws cross-section and side views of steel members on top of the Graphics2D drawing primitives.
' The member can be a rolled beam, a solid circular bar or a hollow pipe, with optional grout, a
' ring of longitudinal bars and an outer casing. Each class has inputDrawdata copy geometry into
' fields, and draw reads only those fields, so inputDrawdata must run first. Cross-section classes
' work out their own scale so the largest outline spans 70% of the smaller canvas side. Side-view
' classes take scaleX/scaleY from the caller and draw one segment of length DL starting li from
' the top end, adding a dashed cut line A–A' when the cut point falls inside that segment.
Namespace DEEPEX2014
''' <summary>
''' Cross-section of a positioned steel beam, optionally inside a filled grout circle.
''' </summary>
Public Class GraphicsSteel
    Inherits Graphics2D
    Dim diameter As Single
    Dim positionedsteelsection As New MOD_ConcreteSections.PositionedSteelBeam
    Dim pen As New System.Drawing.Pen(System.Drawing.Brushes.Black, 1)
    Dim pen2 As New System.Drawing.Pen(System.Drawing.Brushes.DimGray, 1)
    Dim hasgrouting As Boolean
    ''' <summary>
    ''' The untyped parameters are Object and are converted when stored into the Single/Boolean
    ''' fields, so a value that cannot convert fails here rather than in draw.
    ''' </summary>
    Sub inputDrawdata(diameter, ByRef steelsection, hasgrouting)
        Me.diameter = diameter
        Me.positionedsteelsection.BM = steelsection
        Me.hasgrouting = hasgrouting
    End Sub
    Public Overrides Sub draw()
        Dim D As Single
        ' For Type 0 the larger of flange width bf and depth D sets the size, so the wider side
        ' fits; for other types only D is used. Example: bf 300, D 200, canvas 400×500 gives scale
        ' 0.7·400/300 ≈ 0.93.
        If Me.positionedsteelsection.BM.Type = 0 Then
            D = Math.Max(Me.positionedsteelsection.BM.bf, Me.positionedsteelsection.BM.D)
        Else
            D = Me.positionedsteelsection.BM.D
        End If

        Dim scalex As Single = 0.7 * System.Math.Min(width, height) / D
        ' A grout circle wider than the beam shrinks the scale so the circle fits. It is filled
        ' before the beam, so the beam is painted over it.
        If diameter > 0 And hasgrouting Then
            scalex = Math.Min(scalex, 0.7 * System.Math.Min(width, height) / diameter)
            drawFillCircle(pen, Brushes.LightGray, diameter, scalex, 0, 0)
        End If
        drawSteelBeam(positionedsteelsection, Brushes.Gray, pen, scalex, scalex)
        ' The same value is passed as both x and y scale, so the section keeps its proportions.
        drawSteelBeamDimensions(positionedsteelsection, diameter, Brushes.Gray, pen, scalex, scalex)

        drawCg(0, 0)
    End Sub
End Class
''' <summary>
''' Cross-section of a solid circular bar with optional grout, bar ring and casing, drawn around the
''' origin.
''' </summary>
Public Class GraphicsSteelCirc
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public Dpipe As Single
    Public HasGrouting As Boolean
    Public D As Single
    Public hc As Single
    Public hasReinforcement As Boolean
    Public Nlong As Single
    Public Dlong As Single
    Public Nbundle As Single
    Public externalcasing As Boolean = False
    Public tfex As Single
    Public Dex As Single
    ''' <summary>
    ''' Largest of grout, bar and casing diameters. It is the divisor for the scale. When Dpipe is
    ''' positive it is at least Dpipe, so the scale is finite whenever draw renders anything.
    ''' </summary>
    Dim maxDiameter As Single
    Dim pen As New System.Drawing.Pen(System.Drawing.Brushes.Black, 1)
    Dim pen2 As New System.Drawing.Pen(System.Drawing.Brushes.DimGray, 1)
    ''' <summary>
    ''' D/hc, Nlong/Dlong and tfex/Dex are replaced only when their flag is True; otherwise earlier
    ''' values, initially zero, stay in place.
    ''' </summary>
    Sub inputDrawdata(Dpipe, ByVal hasgrouting, D, hc, ByVal hasreinforcement, nlong, along, nbundle, ByVal externalcasing, ByVal tfex, ByVal dex)
        Me.Dpipe = Dpipe
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            Me.hc = hc
        End If
        Me.hasReinforcement = hasreinforcement
        If hasreinforcement Then
            Me.Nlong = nlong
            ' Converts one bar's area into the diameter of a circle of that area. Example: along
            ' 314.16 gives √(4·314.16/π) = 20.
            Dlong = Math.Sqrt(4 * along / Math.PI)
        End If
        Me.Nbundle = nbundle
        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        maxDiameter = System.Math.Max(Me.D, System.Math.Max(Me.Dpipe, System.Math.Max(Me.Dex, Me.Dpipe)))
    End Sub
    Public Overrides Sub draw()
        ' Example: canvas 400×300 and maxDiameter 600 give 0.7·300/600 = 0.35 pixels per unit.
        Dim scalex As Single = 0.7 * System.Math.Min(width, height) / maxDiameter
        If Dpipe > 0 Then
            ' Layers are drawn from the outside in: grout, bars, casing, then the bar itself. Each
            ' later fill covers earlier ones where they overlap.
            If HasGrouting And D > 0 Then
                drawFillCircle(pen, Brushes.LightGray, D, scalex, 0, 0)
            End If
            If hc <> 0 And hasReinforcement Then
                ' Bar centres sit on radius (D−hc)/2, so a circle of diameter D−hc+Dlong touches
                ' their outer edges. Example: D 800, hc 100, Dlong 20 puts centres at radius 350
                ' and gives an outline of 720.
                drawCircle(pen2, D - hc + Dlong, scalex, 0, 0)
                Dim x, y, alpha As Single
                ' Nlong is a Single and is rounded to Integer for the loop bound; zero bars skips
                ' the loop. Angles step evenly from alpha 0, which gives x = 0 and y = (D−hc)/2.
                ' With 4 bars they fall at 0°, 90°, 180° and 270°.
                For i As Integer = 1 To Nlong
                    alpha = 2 * Math.PI * (i - 1) / Nlong
                    x = (D - hc) / 2 * Math.Sin(alpha)
                    y = (D - hc) / 2 * Math.Cos(alpha)
                    drawFillCircle(pen, Brushes.Black, Dlong, scalex, x, y)
                Next
            End If
            If externalcasing And Dex > 0 Then
                drawfillPipe(pen, Brushes.Gray, Dex, tfex, scalex, 0, 0)
            End If
            drawFillCircle(pen, Brushes.Gray, Dpipe, scalex, 0, 0)
            ' The centroid marker is drawn only when no bar ring is shown.
            If Not hasReinforcement Then drawCg(0, 0)
        End If
    End Sub
End Class
''' <summary>
''' Side (elevation) view of a solid circular bar segment, with an optional section-cut marker.
''' </summary>
Public Class GraphicsSteelCircSide
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public Dpipe As Single
    Public HasGrouting As Boolean
    Public D As Single
    Public hc As Single
    Public hasReinforcement As Boolean
    Public Nlong As Single
    Public Dlong As Single
    Public Nbundle As Single
    Public externalcasing As Boolean = False
    Public tfex As Single
    Public Dex As Single
    Public scalex As Single
    Public scaley As Single
    Public L As Single
    Public DL As Single
    Public li As Single
    Public pointofaxis As Single
    Dim MaxDiameter As Single
    Dim pen As New System.Drawing.Pen(System.Drawing.Brushes.Black, 1)
    Dim dashPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    ''' <summary>
    ''' The scales come from the caller, so several side views can share one scale.
    ''' </summary>
    Sub inputDrawdata(Pilelength, DL, Li, pointofaxis, Dpipe, ByVal hasgrouting, D, ByVal externalcasing, ByVal tfex, ByVal dex _
                      , scaleX, ScaleY)
        Me.scalex = scaleX
        Me.scaley = ScaleY
        Me.L = Pilelength
        Me.DL = DL
        Me.li = Li
        Me.pointofaxis = pointofaxis

        ' Dashes of 5 units with gaps of 5 units.
        Dim dashValues As Single() = {5, 5}
        dashPen.DashPattern = dashValues
        Me.Dpipe = Dpipe
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            hc = hc

        End If
        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        ' Used only to size the cut line. Grout and casing widths count only when their flags were
        ' set.
        MaxDiameter = System.Math.Max(Me.D, System.Math.Max(Me.Dpipe, Me.Dex))
    End Sub
    Public Overrides Sub draw()

        ' The vertical centre L/2−li−DL/2 places the segment from y = L/2−li down to L/2−li−DL.
        ' Example: L 20, li 5, DL 10 spans y 5 to −5.
        drawFillRectangular(pen, Brushes.Gray, Dpipe, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        If D > 0 And HasGrouting Then drawFillRectangular(pen, Brushes.LightGray, D, DL, scalex, scaley, 0, L / 2 - li - DL / 2)

        If tfex > 0 And externalcasing Then drawFillRectangular(pen, Brushes.Gray, Dex, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        ' The cut lies (1−pointofaxis)·L from the top end and is drawn only if that distance is
        ' within [li, li+DL]. Example: L 20 with pointofaxis 0.5 gives 10, which lies within
        ' 5..15.
        If L - pointofaxis * L >= li And L - pointofaxis * L <= li + DL Then
            ' Free horizontal space per side, in model units. Example: canvas width 400,
            ' MaxDiameter 1, scaleX 100 gives (400−100)/2/100 = 1.5, so the cut line reaches
            ' ±(0.5+0.75) = ±1.25.
            Dim xgap As Single = (Midwidth * 2 - MaxDiameter * scaleX) / 2 / scaleX
            Dim ygap As Single = (Midheight * 2 - L * scaley) / 2 / scaley
            ' A horizontal dashed line at the cut height, then vertical dashed ticks at both ends
            ' that extend by ygap/2.
            drawline(dashPen, -(MaxDiameter / 2 + xgap / 2), MaxDiameter / 2 + xgap / 2, -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L, scaleX, scaley)
            drawline(dashPen, -(MaxDiameter / 2 + xgap / 2), -(MaxDiameter / 2 + xgap / 2), -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + ygap / 2, scaleX, scaley)
            drawline(dashPen, (MaxDiameter / 2 + xgap / 2), (MaxDiameter / 2 + xgap / 2), -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + ygap / 2, scaleX, scaley)

            ' Offsets in pixels are divided by the scale so the labels keep a fixed screen
            ' distance at any zoom.
            drawtext("A", -(MaxDiameter / 2 + xgap / 2) - 4 / scaleX, -L / 2 + pointofaxis * L + ygap / 2 + 12 / scaley, scaleX, scaley)
            drawtext("A'", (MaxDiameter / 2 + xgap / 2) - 4 / scaleX, -L / 2 + pointofaxis * L + ygap / 2 + 12 / scaley, scaleX, scaley)

        End If


    End Sub

End Class
''' <summary>
''' Cross-section of a hollow pipe of wall thickness tf, with the same optional grout, bar ring and
''' casing as the solid bar.
''' </summary>
Public Class GraphicsSteelPipe
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public Dpipe As Single
    Public tf As Single
    Public HasGrouting As Boolean
    Public D As Single
    Public hc As Single
    Public hasReinforcement As Boolean
    Public Nlong As Single
    Public Dlong As Single
    Public Nbundle As Single
    Public externalcasing As Boolean = False
    Public tfex As Single
    Public Dex As Single
    Dim maxDiameter As Single
    Dim pen As New System.Drawing.Pen(System.Drawing.Brushes.Black, 1)
    Dim pen2 As New System.Drawing.Pen(System.Drawing.Brushes.DimGray, 1)

    Sub inputDrawdata(Dpipe, tf, ByVal hasgrouting, D, hc, ByVal hasreinforcement, nlong, along, nbundle, ByVal externalcasing, ByVal tfex, ByVal dex)
        Me.Dpipe = Dpipe
        Me.tf = tf
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            Me.hc = hc
        End If
        Me.hasReinforcement = hasreinforcement
        If hasreinforcement Then
            Me.Nlong = nlong
            Dlong = Math.Sqrt(4 * along / Math.PI)
        End If
        Me.Nbundle = nbundle
        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If

        maxDiameter = System.Math.Max(Me.D, System.Math.Max(Me.Dpipe, System.Math.Max(Me.Dex, Me.Dpipe)))
    End Sub

    Public Overrides Sub draw()

        Dim scalex As Single = 0.7 * System.Math.Min(width, height) / maxDiameter
        ' Nothing is drawn unless both diameter and wall thickness are positive.
        If Dpipe > 0 And tf > 0 Then

            If HasGrouting And D > 0 Then
                drawFillCircle(pen, Brushes.LightGray, D, scalex, 0, 0)
            End If
            If hc <> 0 And hasReinforcement Then
                drawCircle(pen2, D - hc + Dlong, scalex, 0, 0)
                Dim x, y, alpha As Single
                For i As Integer = 1 To Nlong
                    alpha = 2 * Math.PI * (i - 1) / Nlong
                    x = (D - hc) / 2 * Math.Sin(alpha)
                    y = (D - hc) / 2 * Math.Cos(alpha)
                    drawFillCircle(pen, Brushes.Black, Dlong, scalex, x, y)
                Next
            End If
            If externalcasing And Dex > 0 Then
                drawfillPipe(pen, Brushes.Gray, Dex, tfex, scalex, 0, 0)
            End If
            ' The pipe ring is drawn last, and here the centroid marker is drawn even when bars
            ' are shown.
            drawfillPipe(pen, Brushes.Gray, Dpipe, tf, scalex, 0, 0)
            drawCg(0, 0)
        End If
    End Sub
End Class
''' <summary>
''' Side view of a pipe segment. Its layout and cut marker follow the solid-bar side view, and the
''' pipe is drawn as a filled rectangle of width Dpipe.
''' </summary>
Public Class GraphicsSteelPipeSide
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public Dpipe As Single
    Public tf As Single
    Public HasGrouting As Boolean
    Public D As Single
    Public hc As Single
    Public hasReinforcement As Boolean
    Public Nlong As Single
    Public Dlong As Single
    Public Nbundle As Single
    Public externalcasing As Boolean = False
    Public tfex As Single
    Public Dex As Single
    Public scalex As Single
    Public scaley As Single
    Public L As Single
    Public DL As Single
    Public li As Single
    Public pointofaxis As Single
    Dim MaxDiameter As Single
    Dim pen As New System.Drawing.Pen(System.Drawing.Brushes.Black, 1)
    Dim dashPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Sub inputDrawdata(Pilelength, DL, Li, pointofaxis, Dpipe, tf, ByVal hasgrouting, D, ByVal externalcasing, ByVal tfex, ByVal dex _
                      , scaleX, ScaleY)
        Me.scalex = scaleX
        Me.scaley = ScaleY
        Me.L = Pilelength
        Me.DL = DL
        Me.li = Li
        Me.pointofaxis = pointofaxis

        Dim dashValues As Single() = {5, 5}
        dashPen.DashPattern = dashValues
        Me.tf = tf
        Me.Dpipe = Dpipe
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            hc = hc

        End If
        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        MaxDiameter = System.Math.Max(Me.D, System.Math.Max(Me.Dpipe, Me.Dex))
    End Sub
    Public Overrides Sub draw()

        drawFillRectangular(pen, Brushes.Gray, Dpipe, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        If D > 0 And HasGrouting Then drawFillRectangular(pen, Brushes.LightGray, D, DL, scalex, scaley, 0, L / 2 - li - DL / 2)

        If tfex > 0 And externalcasing Then drawFillRectangular(pen, Brushes.Gray, Dex, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        If L - pointofaxis * L >= li And L - pointofaxis * L <= li + DL Then
            Dim xgap As Single = (Midwidth * 2 - MaxDiameter * scalex) / 2 / scalex
            Dim ygap As Single = (Midheight * 2 - L * scaley) / 2 / scaley
            drawline(dashPen, -(MaxDiameter / 2 + xgap / 2), MaxDiameter / 2 + xgap / 2, -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L, scalex, scaley)
            drawline(dashPen, -(MaxDiameter / 2 + xgap / 2), -(MaxDiameter / 2 + xgap / 2), -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + ygap / 2, scalex, scaley)
            drawline(dashPen, (MaxDiameter / 2 + xgap / 2), (MaxDiameter / 2 + xgap / 2), -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + ygap / 2, scalex, scaley)

            drawtext("A", -(MaxDiameter / 2 + xgap / 2) - 4 / scalex, -L / 2 + pointofaxis * L + ygap / 2 + 12 / scaley, scalex, scaley)
            drawtext("A'", (MaxDiameter / 2 + xgap / 2) - 4 / scalex, -L / 2 + pointofaxis * L + ygap / 2 + 12 / scaley, scalex, scaley)

        End If


    End Sub


End Class
''' <summary>
''' Side view of a steel beam segment, either of constant depth or tapered between two beams'
''' depths, with a cut marker and length dimensions.
''' </summary>
Public Class GraphicsSteelSide
    Inherits Graphics2D
    Public D As Single
    Public D2 As Single
    Public tamperedbeam As Boolean
    Public scalex As Single
    Public scaley As Single
    Public L As Single
    Public DL As Single
    Public li As Single
    Public pointofaxis As Single
    Dim MaxDiameter As Single
    Dim pen As New System.Drawing.Pen(System.Drawing.Brushes.Black, 1)
    Dim convdx As Single
    Dim dashPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Dim steelbeam As New MOD_SteelBeams.SteelBeam
    Dim steelbeam2 As New MOD_SteelBeams.SteelBeam
    ''' <summary>
    ''' convertDx scales the beams' D into drawing units. steelbeam2 and D2 are stored only when
    ''' tamperedbeam is True.
    ''' </summary>
    Sub inputDrawdata(Pilelength As Object, DL As Object, Li As Object, D As Object, ByRef Steelbeam As Object, ByRef steelbeam2 As Object, pointofaxis As Object _
                      , scaleX As Object, ScaleY As Object, convertDx As Object, Optional tamperedbeam As Object = False, Optional D2 As Object = 0)
        Me.scalex = scaleX
        Me.scaley = ScaleY
        Me.L = Pilelength
        Me.DL = DL
        Me.li = Li
        Me.pointofaxis = pointofaxis

        Dim dashValues As Single() = {5, 5}
        dashPen.DashPattern = dashValues
        Me.steelbeam = Steelbeam
        Me.D = D
        convdx = convertDx
        Me.tamperedbeam = tamperedbeam
        If tamperedbeam = True Then
            Me.D2 = D2
            Me.steelbeam2 = steelbeam2
        End If

    End Sub
    Public Overrides Sub draw()

        ' MaxDiameter is set here in draw from the beam depths alone, and grout width D is not
        ' included. Example: convdx 0.001 with depths 400 and 300 gives 0.4.
        If tamperedbeam Then
            Dim beamDiameter As Single
            beamDiameter = convdx * Math.Max(steelbeam.D, steelbeam2.D)
            MaxDiameter = beamDiameter
            drawFillCone(pen, Brushes.Gray, convdx * steelbeam2.D, convdx * steelbeam.D, 0, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        Else
            Dim beamDiameter As Single
            ' Max with 0 turns a negative depth into zero width.
            beamDiameter = convdx * Math.Max(steelbeam.D, 0)
            MaxDiameter = beamDiameter
            drawFillRectangular(pen, Brushes.Gray, beamDiameter, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        End If

        ' Unlike the beam depths, D and D2 are used as given, without convdx.
        If Me.D > 0 Then
            If tamperedbeam = True Then
                drawFillCone(pen, Brushes.LightGray, D2, D, 0, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
            Else
                drawFillRectangular(pen, Brushes.LightGray, Me.D, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
            End If
        End If

        ' L/2−(1−pointofaxis)·L equals −L/2+pointofaxis·L, so the cut sits at the same height as
        ' in the other side views.
        If L - pointofaxis * L >= li And L - pointofaxis * L <= li + DL Then
            Dim xgap As Single = (Midwidth * 2 - MaxDiameter * scalex) / 2 / scalex
            Dim ygap As Single = (Midheight * 2 - L * scaley) / 2 / scaley
            drawline(dashPen, -(MaxDiameter / 2 + xgap / 2), MaxDiameter / 2 + xgap / 2, L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L, scalex, scaley)
            drawline(dashPen, -(MaxDiameter / 2 + xgap / 2), -(MaxDiameter / 2 + xgap / 2), L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L + ygap / 2, scalex, scaley)
            drawline(dashPen, (MaxDiameter / 2 + xgap / 2), (MaxDiameter / 2 + xgap / 2), L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L + ygap / 2, scalex, scaley)

            drawtext("A", -(MaxDiameter / 2 + xgap / 2) - 4 / scalex, L / 2 - (1 - pointofaxis) * L + ygap / 2 + 12 / scaley, scalex, scaley)
            drawtext("A'", (MaxDiameter / 2 + xgap / 2) - 4 / scalex, L / 2 - (1 - pointofaxis) * L + ygap / 2 + 12 / scaley, scalex, scaley)

            ' Left dimension from the top end (y = L/2) down to the cut. It is split at its
            ' midpoint with an 8-pixel gap each side for the text. Example: L 20, pointofaxis 0.5
            ' puts the cut at 0 and the text near y 5.
            drawline(pen, -(MaxDiameter / 2 + 2 * xgap / 3), -(MaxDiameter / 2 + 2 * xgap / 3), L / 2, L / 2 - (1 - pointofaxis) * L / 2 + 8 / scaley, scalex, scaley)
            drawline(pen, -(MaxDiameter / 2 + 2 * xgap / 3), -(MaxDiameter / 2 + 2 * xgap / 3), L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L / 2 - 8 / scaley, scalex, scaley)
            ' Short horizontal ticks, 6 pixels each side, mark both ends of the left dimension.
            drawline(pen, -(MaxDiameter / 2 + 2 * xgap / 3) - 6 / scalex, -(MaxDiameter / 2 + 2 * xgap / 3) + 6 / scalex, L / 2, L / 2, scalex, scaley)
            drawline(pen, -(MaxDiameter / 2 + 2 * xgap / 3) - 6 / scalex, -(MaxDiameter / 2 + 2 * xgap / 3) + 6 / scalex, L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L, scalex, scaley)


            ' The distance is rounded to two decimals and followed by the project's length unit.
            drawtext(CStr(Math.Round((1 - pointofaxis) * L, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, -(MaxDiameter / 2 + 2 * xgap / 3) - 6 / scalex, L / 2 - (1 - pointofaxis) * L / 2 + 6 / scaley, scalex, scaley)


            ' Right dimension of the whole length L: the lines run from ±L/2 to ±0.1·L, leaving a
            ' gap around y = 0 for the text.
            drawline(pen, (MaxDiameter / 2 + 2 * xgap / 3), (MaxDiameter / 2 + 2 * xgap / 3), -L / 2, -0.2 * L / 2, scalex, scaley)
            drawline(pen, (MaxDiameter / 2 + 2 * xgap / 3), (MaxDiameter / 2 + 2 * xgap / 3), L / 2, 0.2 * L / 2, scalex, scaley)
            drawline(pen, (MaxDiameter / 2 + 2 * xgap / 3) - 6 / scalex, (MaxDiameter / 2 + 2 * xgap / 3) + 6 / scalex, -L / 2, -L / 2, scalex, scaley)
            drawline(pen, (MaxDiameter / 2 + 2 * xgap / 3) - 6 / scalex, (MaxDiameter / 2 + 2 * xgap / 3) + 6 / scalex, L / 2, L / 2, scalex, scaley)


            ' The text sits 12 pixels above the centre line, inside the gap left by the two
            ' dimension lines.
            drawtext(CStr(Math.Round(L, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, (MaxDiameter / 2 + 2 * xgap / 3) - 6 / scalex, 12 / scaley, scalex, scaley)

        End If


    End Sub
End Class
End Namespace
