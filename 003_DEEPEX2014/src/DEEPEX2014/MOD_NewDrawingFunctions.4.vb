' Draws each excavation support as a small sprite in local pixel coordinates and records a
' clickable outline for it in a DetectionPath. DrawSupport_Sprite picks a drawing routine from the
' support's Type code and passes it the matching tieback, strut or slab record from the 3D project
' by the support's Index. Each routine scales model lengths by the graph's ScaleX/ScaleY into
' Integer pixels. It shifts the geometry so the drawn shape starts near the origin, sets DP.Handle
' to the pixel paired with DP.ActualX/ActualY (the support's X and Z), and fills DP.X/DP.Y with
' the outline's vertices. It then calls Generate_DetectionPathDrawCoordinates last with the start
' pixel. Drawing style depends on whether the support is active at the given stage, and
' prestressed active supports get a load label.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D


Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions

    'Draw supports as a Sprite
    Public Sub DrawSupport_Sprite(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double, ByRef StageCur As Integer, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' Set on the caller's Graphics object, so antialiasing stays on after this routine
        ' returns.
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Type codes 0 to 5 are handled; any other value draws nothing and leaves DP unchanged.
        Select Case MySP.Type
            Case Is = 0 'ground anchor or cutoff
                ' Index selects the element record; struts and rakers both index into P3.Struts.
                DrawTieback_SPRITE(g, MySP, P3.Tiebacks(MySP.Index), StageCur, MyG, MyI, DP, StartPixelX, StartPixelY)
            Case Is = 1 'horizontal support
                DrawStrut_SPRITE(g, MySP, P3.Struts(MySP.Index), StageCur, MyG, MyI, DP, StartPixelX, StartPixelY)
            Case Is = 2 'inclined support
                DrawRaker_SPRITE(g, MySP, P3.Struts(MySP.Index), StageCur, MyG, MyI, DP, StartPixelX, StartPixelY)
            Case Is = 3 'floor slab
                ' Only the slab routine needs the load scale and a font, which it uses for the
                ' surcharge it draws and for its prestress label.
                DrawFloorSlab_SPRITE(g, MySP, P3.Slabs(MySP.Index), StageCur, MyG, MyI, SCLLOAD, DP, StartPixelX, StartPixelY, MyFontMedium)
            Case Is = 4 'fixed support abutment
                ' Abutments are drawn from the support alone, with no element record from P3.
                DrawFixedSupport_SPRITE(g, MySP, StageCur, MyG, MyI, DP, StartPixelX, StartPixelY)
            Case Is = 5 'spring-type abutment
                DrawSpringSupport_SPRITE(g, MySP, StageCur, MyG, MyI, DP, StartPixelX, StartPixelY)
        End Select

    End Sub


    'Draw ground anchor (end at point)
    Public Sub DrawTieback_SPRITE(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, ByVal MyTB As MOD_Tiebacks.Tieback, ByVal MyStage As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer)
        ' TrL/TrH is the end of the free length and fixXo/FixYo the end of the bonded length, both
        ' in pixels relative to the anchor head at the origin until shifted; Integer assignments
        ' round.
        Dim TrL, TrH, fixXo, FixYo As Integer
        Dim StrPrestress As String
        Dim HF, WF As Integer
        Dim Tex1, Tey1 As Single
        Dim MyPen As New Pen(Drawing.Color.DimGray)
        Dim MyBrushB As New SolidBrush(Drawing.Color.Black)

        Dim LOFFSET, HOFFSET As Double
        Dim ScaleX As Double
        Dim ScaleY As Double

        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        'Location of insertion on screen
        DP.ActualX = MySP.X
        ' Z is used as the vertical model coordinate.
        DP.ActualY = MySP.Z

        ' WF/HF track the anchor head's pixel; they start at the origin and move with any shift
        ' below.
        WF = 0
        HF = 0

        'Draw free length
        TrL = -Math.Cos(MySP.Angle * 3.141592653589793 / 180) * MySP.Lfree * ScaleX
        ' With Angle in degrees, x runs along -cos, so an angle of 0 points left and a positive
        ' angle points down (screen Y grows downward). Example: Angle 30, Lfree 10, ScaleX =
        ' ScaleY = 5 gives TrL -43 and TrH 25.
        TrH = Math.Sin(MySP.Angle * 3.141592653589793 / 180) * MySP.Lfree * ScaleY

        'Draw fix length
        fixXo = -Math.Cos(MySP.Angle * 3.141592653589793 / 180) * (MySP.Lfree + MySP.Lfix) * ScaleX
        ' The bonded zone ends at Lfree + Lfix along the same line.
        FixYo = Math.Sin(MySP.Angle * 3.141592653589793 / 180) * (MySP.Lfree + MySP.Lfix) * ScaleY

        DP.Handle.X = 0
        DP.Handle.Y = 0

        ' An anchor pointing left is shifted right by |fixXo| so its tip lands on x = 0; head,
        ' free-length end and handle all move with it. Example: fixXo -80 gives Handle.X 80, WF 80
        ' and fixXo 0.
        If fixXo < 0 Then
            DP.Handle.X = 0 - fixXo
            WF = WF + Math.Abs(fixXo)
            TrL = TrL + Math.Abs(fixXo)
            fixXo = fixXo + Math.Abs(fixXo)
        End If
        ' When the tip is level with or above the head, everything is shifted down by |FixYo| plus
        ' half the bond line's thickness projected by cos(angle). This keeps the thick line from
        ' being clipped at the top. The thickness mirrors the pen width used below.
        If Not FixYo > 0 Then
            Dim TBradius As Double = 0
            If MySP.IsActive(MyStage) = True Then
                TBradius = 8
                TBradius = Math.Max(TBradius, MyTB.Dfix * MyI.ConvDX * ScaleX)
            Else
                TBradius = 6
            End If
            ' Int32 rounds the offset; example: TBradius 8 at Angle 0 gives 4.
            Dim TBOffset As Int32 = TBradius * Math.Cos(MySP.Angle * 3.141592653589793 / 180) / 2
            DP.Handle.Y = 0 - FixYo + Math.Abs(TBOffset)
            HF = HF + (Math.Abs(FixYo) + Math.Abs(TBOffset))
            TrH = TrH + (Math.Abs(FixYo) + Math.Abs(TBOffset))
            FixYo = FixYo + (Math.Abs(FixYo) + Math.Abs(TBOffset))
        End If

        LOFFSET = 2
        MyPen.Color = Drawing.Color.DimGray
        MyPen.DashStyle = Drawing2D.DashStyle.Dash
        MyPen.Width = 6
        If MySP.IsActive(MyStage) = True Then
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = Drawing.Color.Black
            MyPen.Width = 8
            MyPen.Width = Math.Max(MyPen.Width, MyTB.Dfix * MyI.ConvDX * ScaleX)
            g.DrawLine(MyPen, fixXo, FixYo, TrL, TrH)
            MyPen.Color = MyTB.FixColor
            MyPen.Width = MyPen.Width - 2
        End If
        g.DrawLine(MyPen, fixXo, FixYo, TrL, TrH)

        ' HOFFSET is half the final bond-line width plus a 2-pixel margin, and LOFFSET is the
        ' margin for the thin strand.
        HOFFSET = (MyPen.Width / 2) + 2
        MyPen.Width = 2
        MyPen.Color = Drawing.Color.DimGray
        ' Multiplying by sin for x and cos for y moves points perpendicular to the anchor
        ' direction (-cos, sin). The eight vertices below trace a stepped outline: a narrow band
        ' around the strand from head to free end, then a wider band around the bond zone, then
        ' back again.
        Dim LOFFSETi As Integer = LOFFSET * Math.Sin(MySP.Angle * 3.141592653589793 / 180)
        Dim HOFFSETi As Integer = HOFFSET * Math.Sin(MySP.Angle * 3.141592653589793 / 180)
        Dim LOFFSETj As Integer = LOFFSET * Math.Cos(MySP.Angle * 3.141592653589793 / 180)
        Dim HOFFSETj As Integer = HOFFSET * Math.Cos(MySP.Angle * 3.141592653589793 / 180)

        'X coordinate
        ReDim DP.X(7), DP.Y(7)
        'top-left
        DP.X(0) = WF - LOFFSETi
        'bot-left
        DP.X(1) = TrL - LOFFSETi
        'bot-left
        DP.X(2) = TrL - HOFFSETi
        'bot-right
        DP.X(3) = fixXo - HOFFSETi
        'top-right
        DP.X(4) = fixXo + HOFFSETi
        'top-right
        DP.X(5) = TrL + HOFFSETi
        'bot-right
        DP.X(6) = TrL + LOFFSETi
        'top-left
        DP.X(7) = WF + LOFFSETi

        'Y coordinate
        'top-left
        DP.Y(0) = HF - LOFFSETj
        'bot-left
        DP.Y(1) = TrH - LOFFSETj
        'bot-left
        DP.Y(2) = TrH - HOFFSETj
        'bot-right
        DP.Y(3) = FixYo - HOFFSETj
        'top-right
        DP.Y(4) = FixYo + HOFFSETj
        'top-right
        DP.Y(5) = TrH + HOFFSETj
        'bot-right
        DP.Y(6) = TrH + LOFFSETj
        'top-left
        DP.Y(7) = HF + LOFFSETj

        ' The strand is drawn last, 2 pixels wide from the bond end to the head, so it sits over
        ' the bond line; it uses StrandColor only when active.
        If MySP.IsActive(MyStage) = True Then
            MyPen.Color = MyTB.StrandColor
        End If
        g.DrawLine(MyPen, fixXo, FixYo, WF, HF)
        'pre-stress load
        If MySP.IsPrestressed(MyStage) And (MySP.IsActive(MyStage) = True) Then
            Dim MyFont As New Font("Arial", 12, FontStyle.Bold)
            ' The prestress is divided by S and rounded to a whole number.
            StrPrestress = "p " & Math.Round((MySP.Prestress(MyStage) / MySP.S)) & " " & MyI.UnitF & "/" & MyI.UnitL
            ' The label is centred roughly on the bond zone's midpoint, allowing 5 pixels for half
            ' of each character; for example, 12 characters shift it 60 pixels left.
            Tex1 = (fixXo + TrL) / 2 - StrPrestress.Length * 5
            Tey1 = (FixYo + TrH) / 2 - 6
            g.DrawString(StrPrestress, MyFont, MyBrushB, Tex1, Tey1)
            MyFont.Dispose()
        End If
        MyPen.Dispose()
        MyBrushB.Dispose()

        ' Called last, once the vertices and handle are final.
        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

    End Sub

    Public Sub DrawStrut_SPRITE(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, ByVal MyStrut As MOD_Struts.Strut, ByVal MyStage As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer)
        Dim WF, HF, ActLX, ActLY As Integer
        Dim MyPen As New Pen(Drawing.Color.DimGray)
        Dim CROSSLOCATIONX, CROSSLOCATIONY As Integer
        Dim StrStage As String
        Dim Tex, Tey As Single
        Dim MyBrushB As New SolidBrush(Drawing.Color.Black)
        Dim scaleX As Double
        Dim scaleY As Double

        scaleX = MyG.ScaleX
        scaleY = MyG.ScaleY

        'Location of insertion on screen
        DP.ActualX = MySP.X
        DP.ActualY = MySP.Z

        CROSSLOCATIONX = 0
        CROSSLOCATIONY = 0

        ' Only the direction comes from Angle: any non-zero angle points the strut right and 0
        ' points it left. The strut is always horizontal.
        If Not MySP.Angle = 0 Then
            ActLX = MySP.Lfree * ScaleX
        Else
            ActLX = -MySP.Lfree * ScaleX
        End If
        ActLY = CROSSLOCATIONY

        ' A leftward strut is shifted so its far end is at x = 0 and its wall end at
        ' CROSSLOCATIONX. Example: Lfree 6, ScaleX 10 gives ActLX -60, which becomes
        ' CROSSLOCATIONX 60 and ActLX 0.
        If ActLX < CROSSLOCATIONX Then
            CROSSLOCATIONX = CROSSLOCATIONX + Math.Abs(ActLX)
            ActLX = ActLX + Math.Abs(ActLX)
        End If

        Dim R, HofProfile As Integer

        ' HofProfile is the drawn depth of the section in pixels. When active it is at least 8:
        ' BM.Type 1 uses D, flat sections use bf, and others use D. When inactive it is fixed at
        ' 7.
        If MySP.IsActive(MyStage) Then
            HofProfile = 8
            If MyStrut.BM.Type = 1 Then
                HofProfile = Math.Max(HofProfile, MyStrut.BM.D * ScaleY * MyI.ConvDX)
            Else
                If MyStrut.BM.IsFlat Then
                    HofProfile = Math.Max(HofProfile, MyStrut.BM.bf * ScaleY * MyI.ConvDX)
                Else
                    HofProfile = Math.Max(HofProfile, MyStrut.BM.D * ScaleY * MyI.ConvDX)
                End If
            End If
        Else
            HofProfile = 7
        End If

        WF = CROSSLOCATIONX    'adjusted bot-left-x
        HF = CROSSLOCATIONY    'adjusted  bot-left-y

        ' The line is moved down by half its depth so its thickness is not clipped at the top.
        ' When active or showing unbraced lengths, it moves 8 more pixels to make room for the
        ' tick marks; HF and CROSSLOCATIONY stay equal, so the line is horizontal.
        R = HofProfile / 2
        HF = HF + R
        CROSSLOCATIONY = CROSSLOCATIONY + R
        If (MySP.UseCustomUnbraced = True) Or (MySP.IsActive(MyStage)) Then
            HF = HF + 8
            CROSSLOCATIONY = CROSSLOCATIONY + 8
        End If

        DP.Handle.X = WF
        DP.Handle.Y = HF

        'Define detection path
        ReDim DP.X(3), DP.Y(3)
        ' The detection rectangle spans the strut length and reaches 2 pixels beyond half the
        ' depth on each side.
        R = R + 2
        DP.X(0) = WF
        DP.X(1) = ActLX
        DP.X(2) = ActLX
        DP.X(3) = WF
        DP.Y(0) = HF - R
        DP.Y(1) = HF - R
        DP.Y(2) = HF + R
        DP.Y(3) = HF + R

        'Draw elevation
        MyPen.Color = Drawing.Color.DimGray
        MyPen.DashStyle = Drawing2D.DashStyle.Dash
        MyPen.Width = 7
        ' Same outline technique as the anchor: a black line, then the strut colour 2 pixels
        ' narrower, then a 1-pixel white centreline when active.
        If MySP.IsActive(MyStage) = True Then
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = Drawing.Color.Black
            MyPen.Width = HofProfile
            g.DrawLine(MyPen, WF, HF, ActLX, CROSSLOCATIONY)
            MyPen.Color = MyStrut.MyColor
            MyPen.Width = MyPen.Width - 2
        End If

        g.DrawLine(MyPen, WF, HF, ActLX, CROSSLOCATIONY)

        If MySP.IsActive(MyStage) Then
            MyPen.Width = 1
            MyPen.Color = Drawing.Color.White
            g.DrawLine(MyPen, WF, HF, ActLX, CROSSLOCATIONY)

            ' Green ticks above and below the line mark every LuV and small circles mark every
            ' LuH, both starting at the wall end. Lengths below 1 model unit are raised to 1.
            If MySP.UseCustomUnbraced Then 'draw unbraced length
                MyPen.Color = Drawing.Color.Green
                MyPen.Width = 2
                Dim x1 As Double
                Dim x2 As Double
                If ActLX > WF Then
                    x1 = Math.Max(MySP.LuV, 1) * ScaleX
                    x2 = Math.Max(MySP.LuH, 1) * ScaleX
                Else
                    x1 = -Math.Max(MySP.LuV, 1) * ScaleX
                    x2 = -Math.Max(MySP.LuH, 1) * ScaleX
                End If
                Dim y1, y2, y3, y4 As Single
                y1 = HF - 6
                y2 = HF - 2
                y3 = HF + 2
                y4 = HF + 6


                Dim j As Integer
                ' j is an Integer, so the step is rounded to whole pixels. The step is held at 1
                ' or more in size, signed toward the far end, so a zero unbraced length cannot
                ' stop the loop from advancing. Ticks
                ' fall every LuV and circles every LuH; for example, LuV 2 at ScaleX 15 puts a
                ' tick every 30 pixels.
                For j = WF To ActLX Step If(ActLX > WF, Math.Max(x1, 1), Math.Min(x1, -1))
                    g.DrawLine(MyPen, j, y1, j, y2)
                    g.DrawLine(MyPen, j, y3, j, y4)
                Next

                For j = WF To ActLX Step If(ActLX > WF, Math.Max(x2, 1), Math.Min(x2, -1))
                    ' Circles are 4 pixels across, centred on the line.
                    g.DrawEllipse(MyPen, j - 2, HF - 2, 4, 4)
                Next
            End If

        End If

        'pre-stress load
        If MySP.IsPrestressed(MyStage) And (MySP.IsActive(MyStage) = True) Then
            Dim MyFont As New Font("Arial", 12, FontStyle.Bold)
            ' UnitSystem 1 is labelled in k/ft and any other value in kN/m, rounded to one
            ' decimal.
            If MyI.UnitSystem = 1 Then
                StrStage = "p " & Math.Round((MySP.Prestress(MyStage) / MySP.S), 1) & " k/ft"
            Else
                StrStage = "p " & Math.Round((MySP.Prestress(MyStage) / MySP.S), 1) & " kN/m"
            End If
            Tex = (WF + ActLX) / 2 - StrStage.Length * 5
            ' HF equals CROSSLOCATIONY, so the text sits 12 pixels above the line's midpoint.
            Tey = (HF + CROSSLOCATIONY) / 2 - 12
            g.DrawString(StrStage, MyFont, MyBrushB, Tex, Tey)
            MyFont.Dispose()
        End If
        MyPen.Dispose()
        MyBrushB.Dispose()

        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

    End Sub

    'Draw floor slab/diaphragm plate
    Public Sub DrawFloorSlab_SPRITE(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, ByVal MySlab As MOD_ConcreteSections.ConcreteSection, ByVal MyStage As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef MyFont As Font)

        Dim OFFSETX, Xa, ActLX As Integer
        Dim MyPen As New Pen(Drawing.Color.DimGray)
        Dim CROSSLOCATIONY As Integer
        Dim StrStage As String
        Dim Tex22, Tey As Single
        Dim MyBrush As New SolidBrush(Drawing.Color.DimGray)
        Dim SlabWidth As Integer
        Dim dim22 As Integer
        Dim ScaleX As Double
        Dim ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        'Location of insertion on screen
        DP.ActualX = MySP.X
        DP.ActualY = MySP.Z

        ' Both branches give the same span; only the handle differs. It is at the left end for a
        ' non-zero angle and at the right end (Xa) for angle 0.
        If Not MySP.Angle = 0 Then
            DP.Handle.X = 0
            OFFSETX = 0
            Xa = (MySP.Lfree * ScaleX)
            CROSSLOCATIONY = 0
        Else
            OFFSETX = 0
            Xa = (MySP.Lfree * ScaleX)
            CROSSLOCATIONY = 0
            DP.Handle.X = Xa
        End If

        ' Slab thickness in pixels, at least 8.
        SlabWidth = Math.Max(8, MySlab.H * MyI.ConvDX * ScaleY)
        ' CROSSLOCATIONY is the slab top and is pushed down to leave room above it. Inactive adds
        ' 3; an active slab with load adds the arrow height wL*SCLLOAD + 10 (wL 2 with SCLLOAD 10
        ' gives 30); custom unbraced adds 3 more.
        If MySP.IsActive(MyStage) = False Then
            CROSSLOCATIONY = CROSSLOCATIONY + 3
        End If

        If MySP.IsActive(MyStage) And (MySP.wL(MyStage) > 0) Then
            Dim surchargeWidth As Double = (MySP.wL(MyStage) * SCLLOAD) + 10
            CROSSLOCATIONY = CROSSLOCATIONY + surchargeWidth
        End If
        If MySP.UseCustomUnbraced Then
            CROSSLOCATIONY = CROSSLOCATIONY + 3
        End If

        DP.Handle.Y = CROSSLOCATIONY

        MyPen.Color = Drawing.Color.DimGray
        MyPen.DashStyle = Drawing2D.DashStyle.Dash
        'draw elevation
        If MySP.IsActive(MyStage) = True Then
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = Drawing.Color.Black
            MyPen.Width = 1
            MyBrush.Color = MySlab.MyColor
            ' The fill and 1-pixel black border both span OFFSETX to Xa from the slab top.
            g.FillRectangle(MyBrush, OFFSETX, CROSSLOCATIONY, Xa - OFFSETX, SlabWidth)
            g.DrawRectangle(MyPen, OFFSETX, CROSSLOCATIONY, Xa - OFFSETX, SlabWidth)
        End If

        ' The detection box runs from 1 pixel above the top to 2 pixels below the bottom.
        ReDim DP.X(3), DP.Y(3)
        DP.X(0) = OFFSETX
        DP.X(1) = Xa
        DP.X(2) = Xa
        DP.X(3) = ActLX
        DP.Y(0) = CROSSLOCATIONY - 1
        DP.Y(1) = CROSSLOCATIONY - 1
        DP.Y(2) = CROSSLOCATIONY + SlabWidth + 2
        DP.Y(3) = CROSSLOCATIONY + SlabWidth + 2

        If MySP.IsActive(MyStage) And (MySP.wL(MyStage) > 0) Then
            ' A temporary strip surcharge spanning the slab is built so the shared surcharge
            ' routine can draw the floor load. X2 lies at X - cos(angle)*Lfree, so angle 0 places
            ' it left of X.
            Dim MySLL As New MOD_StripSurcharges.Surcharge
            MySLL.RedimPreserveStages(MyStage)
            MySLL.IsSurface = False
            MySLL.Q(MyStage).IsActive = True
            MySLL.X1 = MySP.X
            MySLL.X2 = MySP.X - Math.Cos(MySP.Angle * 3.141592653589793 / 180) * MySP.Lfree
            Try
                ' Z2 is offset from Z by 5 pixels, converted to model units by ScaleY; if that
                ' assignment throws, an offset of 1 unit is used.
                MySLL.Q(MyStage).Z2 = MySP.Z + 5 / ScaleY
            Catch ex As Exception
                MySLL.Q(MyStage).Z2 = MySP.Z + 1
            End Try

            ' The load is uniform: both ends carry wL for this stage.
            MySLL.Q(MyStage).Z1 = MySLL.Z(1, MyStage)
            MySLL.Q(MyStage).qZ1 = MySP.wL(MyStage)
            MySLL.Q(MyStage).qZ2 = MySP.wL(MyStage)
            ' The surcharge is drawn at pixel OFFSETX and the slab top, so its arrows fill the
            ' space reserved above.
            DrawSurcharge_AtXYpixels(g, MySLL, MyStage, MyG, MyI, SCLLOAD, OFFSETX, CROSSLOCATIONY, MyFont)

        End If


        ' An inactive slab is drawn only as a 6-pixel dashed gray line along its top.
        If MySP.IsActive(MyStage) = False Then
            MyPen.Width = 6
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLine(MyPen, OFFSETX, CROSSLOCATIONY, Xa, CROSSLOCATIONY)
        End If

        Dim gP As GraphicsPath = New GraphicsPath()
        If MySP.IsActive(MyStage) = True Then 'draw concrete pattern
            MyPen.Width = 1
            MyPen.Color = Drawing.Color.Black
            MyBrush.Color = Drawing.Color.LightGray
            Dim yi As Integer
            Dim I As Integer = 1
            For j As Integer = OFFSETX + 20 To Xa - 10 Step 20
                I = I / -1
                yi = CROSSLOCATIONY + 4 + 1 * I
                gP.AddLine(j, yi, j + 4, yi)
                gP.AddLine(j + 4, yi, j - 2, yi + 3 * I)
                gP.AddLine(j - 2, yi + 3 * I, j, yi)
                g.FillPath(MyBrush, gP)
                g.DrawPath(MyPen, gP)
                gP.Reset()
            Next
        End If

        ' Ticks mark every LuV from OFFSETX. The step is held at 1 pixel or more, so the loop only
        ' runs rightward and draws nothing when Xa is not greater than OFFSETX.
        If MySP.UseCustomUnbraced Then 'draw unbraced length
            MyPen.Color = Drawing.Color.Green
            MyPen.Width = 2
            Dim x1 As Double
            If Xa > OFFSETX Then
                x1 = Math.Max(MySP.LuV, 1) * ScaleX
            Else
                x1 = -MySP.LuV * ScaleX
            End If
            Dim y1, y2, y3, y4 As Single
            y1 = CROSSLOCATIONY - 6
            y2 = CROSSLOCATIONY - 2
            y3 = CROSSLOCATIONY + 2
            y4 = CROSSLOCATIONY + 6

            Dim j As Integer
            For j = OFFSETX To Xa Step Math.Max(x1, 1)
                g.DrawLine(MyPen, j, y1, j, y2)
                g.DrawLine(MyPen, j, y3, j, y4)
            Next
        End If

        'pre-stress load
        If MySP.IsPrestressed(MyStage) And (MySP.IsActive(MyStage) = True) Then
            ' The label uses the caller's font, rounded to one decimal.
            StrStage = "p " & Math.Round((MySP.Prestress(MyStage) / MySP.S), 1) & " " & MyI.UnitF & "/" & MyI.UnitL
            Tex22 = (OFFSETX + Xa) / 2 - StrStage.Length * 5
            Tey = (CROSSLOCATIONY + dim22) / 2 - 12
            MyBrush.Color = Drawing.Color.Black
            g.DrawString(StrStage, MyFont, MyBrush, Tex22, Tey)
        End If

        MyPen.Width = 2
        MyPen.Color = Drawing.Color.DimGray
        ' Only objects created here are disposed; the passed font stays with the caller.
        gP.Dispose()
        MyPen.Dispose()
        MyBrush.Dispose()

        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

    End Sub

    'Rakers
    Public Sub DrawRaker_SPRITE(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, ByVal MyST As MOD_Struts.Strut, ByVal MyStage As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer)

        Dim PrX, PrY, CROSSLOCATIONX, CROSSLOCATIONY, ActLX, ActLY As Integer
        Dim MyPen As New Pen(Drawing.Color.DimGray)

        Dim StrStage As String
        Dim MyBrushB As New SolidBrush(Drawing.Color.LightGray)
        Dim ScaleX As Double
        Dim ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        'Location of insertion on screen
        DP.ActualX = MySP.X
        DP.ActualY = MySP.Z

        PrX = 0
        PrY = 0
        ' The free end is placed relative to the origin as for anchors: angle 0 points left and a
        ' positive angle points down.
        ActLX = -MySP.Lfree * Math.Cos(MySP.Angle * 3.141592653589793 / 180) * ScaleX
        ActLY = MySP.Lfree * Math.Sin(MySP.Angle * 3.141592653589793 / 180) * ScaleY

        Dim Ang As Double = MySP.Angle * 3.141592653589793 / 180
        Dim gP As GraphicsPath = New GraphicsPath()
        Dim Height As Integer
        ' Same depth rules as the strut, but an inactive raker is 6 pixels deep.
        If MySP.IsActive(MyStage) Then
            Height = 8
            If MyST.BM.Type = 1 Then
                Height = Math.Max(Height, MyST.BM.D * ScaleY * MyI.ConvDX)
            Else
                If MyST.BM.IsFlat Then
                    Height = Math.Max(Height, MyST.BM.bf * ScaleY * MyI.ConvDX)
                Else
                    Height = Math.Max(Height, MyST.BM.D * ScaleY * MyI.ConvDX)
                End If
            End If
        Else
            Height = 6
        End If


        Dim R As Integer
        ' R is half the depth, but never less than 2.
        R = Math.Max(2, 0.5 * Height)
        CROSSLOCATIONX = CROSSLOCATIONX + R
        CROSSLOCATIONY = CROSSLOCATIONY + R

        ' A leftward raker is shifted right by |ActLX| + Height, leaving a margin of Height to the
        ' left of its far end. A rightward raker shifts by Height only. The handle follows the
        ' start point.
        If PrX > ActLX Then 'support pointing toward left
            PrX = PrX + (Math.Abs(ActLX) + Height)
            ActLX = ActLX + (Math.Abs(ActLX) + Height)
            DP.Handle.X = PrX
        Else 'support pointing toward right
            PrX = PrX + Height
            ActLX = ActLX + Height
            DP.Handle.X = PrX
        End If

        CROSSLOCATIONX = PrX
        ' Both ends move down by Height, and by 12 more for a prestressed raker to leave room for
        ' its label.
        ActLY = ActLY + Height
        PrY = PrY + Height

        If MySP.IsPrestressed(MyStage) Then
            PrY = PrY + 12
            ActLY = ActLY + 12
        End If

        ' When the free end is higher than the start, both ends move down by |ActLY| + Height.
        ' Example: ActLY -40 ends at Height, and PrY grows by 40 + Height.
        If ActLY < PrY Then
            PrY = PrY + (Math.Abs(ActLY) + Height)
            ActLY = ActLY + (Math.Abs(ActLY) + Height)
            CROSSLOCATIONY = ActLY
            DP.Handle.Y = PrY
        Else
            DP.Handle.Y = PrY
        End If

        'Define detection path
        ReDim DP.X(3), DP.Y(3)

        ' An inactive raker is only a dashed gray centreline R pixels wide. An active one is a
        ' light gray quadrilateral with a 1-pixel black outline and centreline.
        MyPen.Width = R
        MyPen.Color = Drawing.Color.DimGray
        MyPen.DashStyle = Drawing2D.DashStyle.Dash
        If MySP.IsActive(MyStage) = True Then
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = Drawing.Color.LightGray
            MyPen.Width = 1
            MyPen.Color = Drawing.Color.Black
        End If

        ' By default the quadrilateral's corners sit R above and below each end, which suits
        ' shallow angles. Between 60 and 120 degrees the corners are instead offset perpendicular
        ' using sin/cos of the angle. rFactor1 (default 0) and rFactor2 (default 1) pad the
        ' detection outline; at 90 degrees they become 2 and 0.
        Dim HandleX As Integer = PrX
        Dim x1 As Integer = ActLX
        Dim x2 As Integer = ActLX
        Dim x3 As Single = PrX
        Dim CrossY2 As Integer = PrY - R
        Dim CrossY3 As Integer = ActLY - R
        Dim CrossY4 As Integer = ActLY + R
        Dim CrossY1 As Single = PrY + R
        Dim rFactor1 As Integer
        Dim rFactor2 As Integer = 1
        If (MySP.Angle >= 60) And (MySP.Angle <= 120) Then
            x2 = ActLX + R * Math.Sin(Ang)
            HandleX = PrX - R * Math.Sin(Ang)
            x3 = PrX + R * Math.Sin(Ang)
            x1 = ActLX - R * Math.Sin(Ang)
            CrossY4 = ActLY + R * Math.Cos(Ang)
            CrossY2 = PrY - R * Math.Cos(Ang)
            CrossY1 = PrY + R * Math.Cos(Ang)
            CrossY3 = ActLY - R * Math.Cos(Ang)
            rFactor1 = 2 * Math.Sin(Ang)
            rFactor2 = 2 * Math.Cos(Ang)
        End If

        If MySP.IsActive(MyStage) Then 'display backgrounds

            gP.AddLine(HandleX, CrossY2, x1, CrossY3)
            gP.AddLine(x1, CrossY3, x2, CrossY4)
            gP.AddLine(x2, CrossY4, x3, CrossY1)
            gP.AddLine(x3, CrossY1, HandleX, CrossY2)
            g.FillPath(MyBrushB, gP)
            g.DrawPath(MyPen, gP)
        End If

        g.DrawLine(MyPen, PrX, PrY, ActLX, ActLY)

        ' The detection outline is the quadrilateral widened by the rFactor padding.
        DP.X(0) = HandleX + rFactor1
        DP.X(1) = x1 - rFactor1
        DP.X(2) = x2 - rFactor1
        DP.X(3) = x3 + rFactor1
        DP.Y(0) = CrossY2 - rFactor2
        DP.Y(1) = CrossY3 - rFactor2
        DP.Y(2) = CrossY4 + rFactor2
        DP.Y(3) = CrossY1 + rFactor2

        'pre-stress load
        If MySP.IsPrestressed(MyStage) And (MySP.IsActive(MyStage) = True) Then
            Dim MyFont As New Font("Arial", 12, FontStyle.Bold)
            StrStage = "p " & Math.Round((MySP.Prestress(MyStage) / MySP.S), 2) & MyI.UnitF & "/" & MyI.UnitL
            MyBrushB.Color = Drawing.Color.Black
            ' x3 and CrossY1 are reused for the label position only after the quadrilateral and
            ' detection outline are done, so overwriting them changes no geometry.
            x3 = (HandleX + x1) / 2 - StrStage.Length * 5
            CrossY1 = (CrossY2 + CrossY3) / 2 - 6
            g.DrawString(StrStage, MyFont, MyBrushB, x3, CrossY1)
            MyFont.Dispose()
        End If
        gP.Dispose()
        MyPen.Dispose()
        MyBrushB.Dispose()

        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

    End Sub

    'fixed support
    Public Sub DrawFixedSupport_SPRITE(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, ByVal MyStage As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer)
        ' Sizes are fixed pixels and do not scale with the graph.
        Dim D As Integer = 8  'roller diameter
        Dim Xb As Integer = 18  'support block length 
        Dim Yb As Integer = 4  'support block height
        Dim PrX, PrY, x1, y1, Width1, Height1, X2, Y2 As Integer
        Dim MyPen As New Pen(Drawing.Color.DimGray)
        Dim MyBrush As New SolidBrush(Drawing.Color.Red)
        Dim ScaleX As Double
        Dim ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        'Location of insertion on screen
        DP.ActualX = MySP.X
        DP.ActualY = MySP.Z

        MyPen.Width = 1
        ' The handle is the roller centre: PrX = 9 + 2 + 4 = 15, PrY = 8.
        PrX = Xb / 2 + 2 + D / 2
        PrY = D
        x1 = Xb / 2 + 2 + D / 2
        y1 = Yb / 2 + 2
        DP.Handle.X = PrX
        DP.Handle.Y = PrY
        MyPen.Color = Drawing.Color.DarkBlue
        ' An active support has red blocks outlined in dark blue; an inactive one is all gray.
        If MySP.IsActive(MyStage) = False Then
            MyPen.Color = Drawing.Color.DimGray
            MyBrush.Color = Drawing.Color.DimGray
        End If

        'draw abutment from -x-----
        X2 = PrX - Xb / 2 - D / 2 - 1
        ' The left block starts at x = 15 - 9 - 4 - 1 = 1 and y = 6, and is 9 by 4 pixels.
        Y2 = PrY - Yb / 2
        Width1 = Xb / 2
        Height1 = Yb
        Dim xStart As Integer = X2 'point0
        g.FillRectangle(MyBrush, X2, Y2, Width1, Height1)
        g.DrawRectangle(MyPen, X2, Y2, Width1, Height1)

        'draw abutment from +x----- 
        X2 = PrX + D / 2 + 1
        Y2 = PrY - Yb / 2
        ' The right block starts at 20, and xx = 30 marks the outline's right edge.
        Dim xx As Integer = X2 + Xb / 2 + 1 'ponit1
        g.FillRectangle(MyBrush, X2, Y2, Width1, Height1)
        g.DrawRectangle(MyPen, X2, Y2, Width1, Height1)

        'Define detection path
        ReDim DP.X(9), DP.Y(9)

        ' The roller's bounding box has its top-left at (11, 4), so the 8-pixel circle is centred
        ' on the handle.
        x1 = PrX - D / 2
        y1 = PrY - D / 2

        ' The 10 vertices run from x 1 to 30. The top edge is at y 4, rising to 2 over the roller;
        ' the bottom edge is at 12, dipping to 14 under it.
        DP.X(0) = xStart
        DP.X(1) = xStart + Xb / 2
        DP.X(2) = PrX
        DP.X(3) = PrX + D / 2
        DP.X(4) = xx
        DP.X(5) = DP.X(4)
        DP.X(6) = DP.X(3)
        DP.X(7) = DP.X(2)
        DP.X(8) = DP.X(1)
        DP.X(9) = DP.X(0)

        DP.Y(0) = Y2 - 2
        DP.Y(1) = DP.Y(0)
        DP.Y(2) = PrY - 0.5 * D - 2
        DP.Y(3) = DP.Y(0)
        DP.Y(4) = DP.Y(0)
        DP.Y(5) = DP.Y(0) + Yb + 4
        DP.Y(6) = DP.Y(5)
        DP.Y(7) = DP.Y(2) + D + 4
        DP.Y(8) = DP.Y(5)
        DP.Y(9) = DP.Y(5)

        ' The roller is filled white when active and gray when inactive.
        MyBrush.Color = Drawing.Color.White
        'draw roller
        If MySP.IsActive(MyStage) = False Then
            MyPen.Color = Drawing.Color.DimGray
            MyBrush.Color = Drawing.Color.DimGray
        End If
        g.FillEllipse(MyBrush, x1, y1, D, D)
        g.DrawEllipse(MyPen, x1, y1, D, D)
        MyPen.Dispose()
        MyBrush.Dispose()

        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

    End Sub

End Module

End Namespace
