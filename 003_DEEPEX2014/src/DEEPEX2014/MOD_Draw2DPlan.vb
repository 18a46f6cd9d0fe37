' Draws the plan view of an excavation model with GDI+, builds a default 3D layout from a 2D
' design section, finds the object under the mouse, and writes and reads the 3D object lists as
' CRLF-delimited text. World points become pixels through a GraphSetting, with xp = Xo + (x −
' Xmin)·ScaleX and yp = Yo + (Ymax − y)·ScaleY, so Plan_Scales or one of the SetPlan_Zoom routines
' must fill the window and scales before any drawing routine runs. SetDefault3D creates nodes
' first, then perimeters that reference those nodes by index or TAG, then surfaces built from
' those perimeters. The text writer gives each section a header line, a line holding Count − 1,
' and then one record per item. The reader walks the same layout with one shared cursor n, so both
' sides must keep the same section order and record layout. NODE_VAR is a plan point that stores
' one elevation per stage.
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.ModMain


Namespace DEEPEX2014
''' <summary>
''' Every member is a module procedure. The only module-level state is the public string below, so
''' each drawing call depends entirely on the GraphSetting and project objects passed to it.
''' </summary>
Public Module MOD_Draw2DPlan

    Public ApiKeyGMAPS As String = "YOUR_GOOGLE_MAPS_API_KEY"

    ''' <summary>
    ''' Sets the visible world window from a centre point and a pixel size. The world span is the
    ''' pixel size divided by SCLP, and both axes share SCLP so the plan is not stretched. Example:
    ''' MyWidth 800, SCLP 4, Xc 100 gives WX 200, Xmax 200 and Xmin 0.
    ''' </summary>
    Public Sub Plan_Scales(ByRef MyG As MODgraphs.GraphSetting, ByRef Xc As Double, ByRef Yc As Double, ByRef SCLP As Double, ByRef MyWidth As Integer, ByRef MyHeight As Integer)

        Dim WX As Double = MyWidth / SCLP
        Dim WY As Double = MyHeight / SCLP
        ' Xmax is set first and Xmin is derived from it, and Ymin is set before Ymax, so each span
        ' is exactly WX or WY with no rounding drift between the two ends.
        MyG.Xmax = Xc + WX / 2
        MyG.Xmin = MyG.Xmax - WX
        MyG.Ymin = Yc - WY / 2
        MyG.Ymax = MyG.Ymin + WY
        ' Major grid spacing is one tenth of each span and minor spacing is half of that, so the
        ' window shows ten major divisions at any zoom.
        MyG.MajorGridX = (MyG.Xmax - MyG.Xmin) / 10
        MyG.MajorGridY = (MyG.Ymax - MyG.Ymin) / 10
        MyG.UseMajorTickY = True
        MyG.UseMajorTickX = True
        MyG.Ytitle = "Y"
        MyG.Xtitle = "X"
        MyG.ScaleX = SCLP
        MyG.ScaleY = SCLP
        MyG.MinorGridX = MyG.MajorGridX / 2.0#
        MyG.MinorGridY = MyG.MajorGridY / 2.0#

    End Sub

    ''' <summary>
    ''' Draws a strip surcharge as a hatched band that crosses the whole view. The band lies between
    ''' two offsets along the section, S.x(0) and S.x(1), measured from the stage 0 wall point. Both
    ''' offsets are rotated into plan by THETArad and the band is sheared by the section's
    ''' AngleFromY. The two band edges are labelled with the stage MyN load values, and GDI objects
    ''' are released on both the drawn path and the off-screen path.
    ''' </summary>
    Public Sub DrawPlan_StripSurcharge(ByRef g As Drawing.Graphics, ByRef S As MOD_StripSurcharges.Surcharge, ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection)

        Dim MyBrush As Drawing2D.HatchBrush = New HatchBrush(HatchStyle.DiagonalCross, Drawing.Color.OrangeRed, Drawing.Color.Khaki)
        Dim Mypen As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Red)

        Dim nP As Integer
        Dim x(3) As Double
        Dim y(3) As Double
        Dim xp(3) As Integer
        Dim yp(3) As Integer
        Dim MyStr As String
        Dim FS As Font = New Font("Verdana", 10, FontStyle.Bold)
        Dim MyB As SolidBrush = New SolidBrush(Drawing.Color.Black)

        'Check if I am active
        If Not S.IsActive(MyN) Then
            MyBrush.Dispose()
            MyBrush = New HatchBrush(HatchStyle.DiagonalCross, Drawing.Color.LightGray, Drawing.Color.Khaki)
            MyB.Color = Drawing.Color.Black
            Mypen.Color = Drawing.Color.LightGray
            MyB.Color = Color.BlanchedAlmond
        End If

        ' M is the shear of the band edges: each unit along plan Y moves an edge M units in X.
        ' With AngleFromY at 45 degrees, M = 1.
        Dim M As Double = Math.Tan(DS.AngleFromY * Math.PI / 180.0#)

        With S
            ' Each edge starts on the wall's Y line at its section offset, and the rotation below
            ' turns (Z1, Z1B) and (Z2, Z2B) into plan points.
            Dim Z1 As Double = .x(0)
            Dim Z2 As Double = .x(1)
            With DS.Staging(0)
                Dim Z1B As Double = .MyWall.Y
                Dim Z2B As Double = .MyWall.Y

                ' Both edge points are rotated about the stage 0 wall position by the plan angle,
                ' so the band follows the section's direction in plan.
                Mod_Math.Rotate_Coordinates(Z1, Z1B, .MyWall.X, .MyWall.Y, THETArad)
                Mod_Math.Rotate_Coordinates(Z2, Z2B, .MyWall.X, .MyWall.Y, THETArad)

                ' When |cos θ| is under 0.1, the section runs nearly along plan Y and the band
                ' edges run roughly along X. The quad then spans the full view width, with each
                ' corner's y found from slope 1/M. Otherwise it spans the full view height, Ymin
                ' to Ymax, and the x of each corner is shifted by M for each unit of Y.
                If Math.Abs(Math.Cos(THETArad)) < 0.1 Then

                    x(0) = MyG.Xmin
                    x(1) = MyG.Xmax
                    x(2) = MyG.Xmax
                    x(3) = MyG.Xmin

                    ' Example: Z1 = 5, Z1B = 2, M = 0.5 and Xmin = 0 give y(0) = 2 + (0 − 5) / 0.5
                    ' = −8.
                    y(0) = Z1B + (MyG.Xmin - Z1) / M
                    y(1) = Z1B + (MyG.Xmax - Z1) / M
                    y(2) = Z2B + (MyG.Xmax - Z2) / M
                    y(3) = Z2B + (MyG.Xmin - Z2) / M

                Else
                    ' Example: Z1 = 10, Z1B = 0, M = 0.5 and Ymin = −20 give x(0) = 10 − (−20 −
                    ' 0)·0.5 = 20.
                    x(0) = Z1 - (MyG.Ymin - Z1B) * M
                    x(1) = Z2 - (MyG.Ymin - Z2B) * M
                    x(2) = Z2 - (MyG.Ymax - Z2B) * M
                    x(3) = Z1 - (MyG.Ymax - Z1B) * M

                    y(0) = MyG.Ymin
                    y(1) = MyG.Ymin
                    y(2) = MyG.Ymax
                    y(3) = MyG.Ymax
                End If

                ' Only the two bottom corners (at Ymin) are tested. If both lie left of Xmin, or
                ' both right of Xmax, nothing is drawn and control jumps to the cleanup label.
                If x(0) <= MyG.Xmin And x(1) <= MyG.Xmin Then GoTo ReleaseGdi
                If x(0) >= MyG.Xmax And x(1) >= MyG.Xmax Then GoTo ReleaseGdi

                'Prepare points
                Dim myGRP As New Drawing2D.GraphicsPath

                For i As Integer = 0 To 3
                    ' World-to-pixel mapping: Y is flipped through Ymax − y because screen y grows
                    ' downward. Example: MyXo 50, Xmin 0, ScaleX 4 and x = 20 give xp = 130.
                    ' Assigning to Integer rounds the result.
                    xp(i) = MyXo + ((x(i) - MyG.Xmin)) * MyG.ScaleX
                    yp(i) = MyYo + ((MyG.Ymax - (y(i)))) * MyG.ScaleY
                Next i

                ' The four edges follow corner order 0-1-2-3 and return to 0, so the path is one
                ' closed quad ready for fill and outline.
                myGRP.AddLine(xp(0), yp(0), xp(1), yp(1))
                myGRP.AddLine(xp(1), yp(1), xp(2), yp(2))
                myGRP.AddLine(xp(2), yp(2), xp(3), yp(3))
                myGRP.AddLine(xp(3), yp(3), xp(0), yp(0))

                g.FillPath(MyBrush, myGRP)
                g.DrawPath(Mypen, myGRP)

                'Write text
                MyStr = "Surcharge"
                ' The title sits near the middle of the edge between corners 2 and 3. It is pulled
                ' 40 px left to roughly centre the text and placed 15 px below that edge.
                nP = (0.5 * (xp(2) + xp(3))) - 40
                g.DrawString(MyStr, FS, MyB, nP, yp(2) + 15)

                ' The stage-MyN load of the first edge, Qz(0, MyN), is written near corner 3, and
                ' the second edge's load near corner 2. Both are rounded to two decimals and
                ' followed by the project stress unit.
                MyStr = Math.Round(S.Qz(0, MyN), 2) & " " & MyI.UnitS
                g.DrawString(MyStr, FS, MyB, xp(3) - 20, yp(3) + 40)

                MyStr = Math.Round(S.Qz(1, MyN), 2) & " " & MyI.UnitS
                g.DrawString(MyStr, FS, MyB, xp(2) - 20, yp(2) + 40)

                myGRP.Dispose()
            End With
        End With
' Both normal flow and the off-screen GoTo reach this label, so brush, pen, font and text brush
' are disposed on every exit. The path is disposed earlier because it is only created on the drawn
' path.
ReleaseGdi:
        MyBrush.Dispose()
        Mypen.Dispose()
        FS.Dispose()
        MyB.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a line load with the same sheared, rotated band geometry as the strip surcharge. The
    ''' band is a thin strip of width 0.1 centred on S.X, and there is no off-screen test before
    ''' drawing. A single label shows Pz for stage MyN in force per length.
    ''' </summary>
    Public Sub DrawPlan_LineLoad(ByRef g As Drawing.Graphics, ByRef S As MOD_LineLoads.LineLoad, ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection)

        Dim MyBrush As Drawing2D.HatchBrush = New HatchBrush(HatchStyle.DiagonalCross, Drawing.Color.OrangeRed, Drawing.Color.Khaki)
        Dim Mypen As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Red)

        Dim nP As Integer
        Dim x(3) As Double
        Dim y(3) As Double
        Dim xp(3) As Integer
        Dim yp(3) As Integer
        Dim MyStr As String
        Dim FS As Font = New Font("Verdana", 10, FontStyle.Bold)
        Dim MyB As SolidBrush = New SolidBrush(Drawing.Color.Black)

        'Check if I am active
        If Not S.IsActive(MyN) Then
            MyBrush = New HatchBrush(HatchStyle.DiagonalCross, Drawing.Color.LightGray, Drawing.Color.Khaki)
            MyB.Color = Drawing.Color.Black
            Mypen.Color = Drawing.Color.LightGray
            MyB.Color = Color.BlanchedAlmond
        End If

        Dim M As Double = Math.Tan(DS.AngleFromY * Math.PI / 180.0#)

        With S
            ' The ±0.05 offsets in world units make a strip 0.1 wide, so the load shows as a
            ' narrow band rather than a hairline.
            Dim Z1 As Double = .X - 0.05
            Dim Z2 As Double = .X + 0.05

            With DS.Staging(0)
                Dim Z1B As Double = .MyWall.Y
                Dim Z2B As Double = .MyWall.Y

                Mod_Math.Rotate_Coordinates(Z1, Z1B, .MyWall.X, .MyWall.Y, THETArad)
                Mod_Math.Rotate_Coordinates(Z2, Z2B, .MyWall.X, .MyWall.Y, THETArad)

                ' The same near-±90° test as the surcharge decides whether the strip spans the
                ' view width or the view height.
                If Math.Abs(Math.Cos(THETArad)) < 0.1 Then

                    x(0) = MyG.Xmin
                    x(1) = MyG.Xmax
                    x(2) = MyG.Xmax
                    x(3) = MyG.Xmin

                    y(0) = Z1B + (MyG.Xmin - Z1) / M
                    y(1) = Z1B + (MyG.Xmax - Z1) / M
                    y(2) = Z2B + (MyG.Xmax - Z2) / M
                    y(3) = Z2B + (MyG.Xmin - Z2) / M

                Else
                    x(0) = Z1 - (MyG.Ymin - Z1B) * M
                    x(1) = Z2 - (MyG.Ymin - Z2B) * M
                    x(2) = Z2 - (MyG.Ymax - Z2B) * M
                    x(3) = Z1 - (MyG.Ymax - Z1B) * M

                    y(0) = MyG.Ymin
                    y(1) = MyG.Ymin
                    y(2) = MyG.Ymax
                    y(3) = MyG.Ymax
                End If

                'Prepare points
                Dim myGRP As New Drawing2D.GraphicsPath

                For i As Integer = 0 To 3
                    xp(i) = MyXo + ((x(i) - MyG.Xmin)) * MyG.ScaleX
                    yp(i) = MyYo + ((MyG.Ymax - (y(i)))) * MyG.ScaleY
                Next i

                myGRP.AddLine(xp(0), yp(0), xp(1), yp(1))
                myGRP.AddLine(xp(1), yp(1), xp(2), yp(2))
                myGRP.AddLine(xp(2), yp(2), xp(3), yp(3))
                myGRP.AddLine(xp(3), yp(3), xp(0), yp(0))

                g.FillPath(MyBrush, myGRP)
                g.DrawPath(Mypen, myGRP)

                'Write text
                MyStr = "Line Load"
                nP = (0.5 * (xp(2) + xp(3))) - 40
                g.DrawString(MyStr, FS, MyB, nP, yp(2) + 15)

                MyStr = Math.Round(S.Pz(MyN), 2) & " " & MyI.UnitF & "/" & MyI.UnitL
                ' The magnitude label is anchored 20 px left of corner 1's x and 20 px above
                ' corner 0's y, so it sits next to the strip's first end.
                g.DrawString(MyStr, FS, MyB, xp(1) - 20, yp(0) - 20)

            End With

        End With

    End Sub

    ''' <summary>
    ''' Draws the reinforcement of a circular concrete section centred at pixel (Xc, Yc). The
    ''' transverse bar Rv is drawn as a ring when its area is positive, then each longitudinal layer
    ''' in RStop is drawn bar by bar. CONVD·SCLP converts section units to pixels.
    ''' </summary>
    Public Sub Draw_CIRCOLreinf(ByRef g As Drawing.Graphics, ByVal Xc As Integer, ByVal Yc As Integer, ByRef S As MOD_ConcreteSections.ConcreteSection, ByRef CONVD As Double, ByRef SCLP As Double, ByRef SCLR As Double)

        Dim nb As Integer
        Dim X() As Double
        Dim Y() As Double
        Dim z As Double
        Dim n As Integer
        Dim xp As Integer
        Dim yp As Integer
        Dim DPC As Integer
        Dim P As Pen
        'a)Rebar provided for flexure
        If S.Rv.Ast > 0 Then
            ' The ring's pen width is the transverse bar diameter in pixels. A zero or negative
            ' width skips the ring and goes straight to the longitudinal bars.
            DPC = S.Rv.D * SCLP * CONVD
            If DPC <= 0 Then GoTo SkipRv
            ' z is the radius to the ring's centreline: half the section depth, minus the first
            ' layer's cover, plus half the main bar, plus half the transverse bar. Example: H 24,
            ' C 2, R.D 1 and Rv.D 0.5 give z = 10.75. myDC, the diameter, is then 21.5.
            z = S.H / 2.0# - S.RStop(0).C + S.RStop(0).R.D / 2.0# + S.Rv.D / 2.0#
            Dim myDC As Integer = (S.H - 2.0# * S.RStop(0).C + S.RStop(0).R.D + S.Rv.D) * SCLP * CONVD
            P = New Pen(Drawing.Color.DarkGray, DPC)
            ' DrawArc takes the top-left corner of the bounding square, so the ring radius is
            ' subtracted from the centre on both axes.
            xp = Xc - z * CONVD * SCLP
            yp = Yc - z * CONVD * SCLP
            If myDC > 0 Then
                g.DrawArc(P, xp, yp, myDC, myDC, 0, 360)
            End If
        End If
SkipRv:
        Dim IRS As Integer
        ' Each longitudinal layer is placed at radius (H − 2C)/2, which is half the section depth
        ' less that layer's cover. Its bar positions come back in X and Y from
        ' CONC_COL_DetRebarXY, given the bar count and that radius.
        For IRS = 0 To S.RStop.GetUpperBound(0)
            nb = S.RStop(IRS).N
            z = (S.H - 2.0# * S.RStop(IRS).C) / 2.0#
            MOD_Concrete.CONC_COL_DetRebarXY(X, Y, nb, z)
            For n = 0 To X.GetUpperBound(0)
                ' X is subtracted and Y is added when mapping to pixels, so positive section X
                ' plots to the left and positive section Y plots downward from the centre.
                xp = Xc - X(n) * CONVD * SCLP
                yp = Yc + Y(n) * CONVD * SCLP
                ' A failure while drawing one bar is swallowed, so the remaining bars and layers
                ' are still drawn.
                Try
                    Draw_Rebar(g, S.RStop(IRS).R, xp, yp, SCLR, Drawing.Color.Black)
                Catch ex As Exception
                End Try
            Next n
        Next

    End Sub

    ''' <summary>
    ''' Fills and outlines a rectangle of the given width and height centred at (Xc, Yc) and rotated
    ''' by THETArad about that centre, using the caller's pen and brush. Nothing is drawn when the
    ''' centre lies outside the view. The test includes a centre exactly on Xmax but excludes one on
    ''' Ymax.
    ''' </summary>
    Public Sub DrawPlan_Rect(ByRef g As Drawing.Graphics, ByRef Width As Double, ByRef Height As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double, ByRef MyPen As System.Drawing.Pen, ByRef MyB As Drawing.Brush)
        If Xc > MyG.Xmax Then Exit Sub
        If Xc < MyG.Xmin Then Exit Sub
        If Yc >= MyG.Ymax Then Exit Sub
        If Yc < MyG.Ymin Then Exit Sub

        Dim I As Integer
        Dim SCLPX As Double = MyG.ScaleX
        Dim SCLPY As Double = MyG.ScaleY
        Dim x(3), y(3) As Double
        Dim xp(3), yp(3) As Integer

        Dim MyGRP As New Drawing2D.GraphicsPath
        Dim SLC As Double

        ' Before rotation the corners are 0 top-right, 1 top-left, 2 bottom-left and 3
        ' bottom-right. Example: width 4, height 2, centre (10, 5) gives (12,6), (8,6), (8,4),
        ' (12,4).
        x(0) = Xc + Width * 0.5
        x(1) = Xc - Width * 0.5
        x(2) = x(1)
        x(3) = x(0)
        y(0) = Yc + Height * 0.5
        y(1) = y(0)
        y(2) = y(0) - Height
        y(3) = y(2)

        Call MOD_Math.Rotate_CoordinatesMult(x, y, Xc, Yc, THETArad)

        'Prepare points
        For I = 0 To 3
            xp(I) = Xo + (x(I) - MyG.Xmin) * SCLPX
            yp(I) = Yo + (MyG.Ymax - (y(I))) * SCLPY
        Next I
        'Define Graphics Path
        MyGRP.AddLine(xp(3), yp(3), xp(0), yp(0))
        For I = 1 To 3
            MyGRP.AddLine(xp(I - 1), yp(I - 1), xp(I), yp(I))
        Next
        g.FillPath(MyB, MyGRP)
        g.DrawPath(MyPen, MyGRP)

    End Sub

    ''' <summary>
    ''' Draws a wheel as two circular rims, each with 12 segments, offset ±Thick/2 across the wheel
    ''' and joined by 13 connecting lines. Positions are rotated in plan about (Xc, Yc), but the
    ''' screen's vertical axis takes elevation z, so this is a side view in X–Z. Nothing is drawn if
    ''' Xc or Zc falls outside the view window.
    ''' </summary>
    Public Sub Draw_WheelSection(ByRef g As Drawing.Graphics, ByRef Diameter As Double, ByRef Thick As Double, ByRef OpenDiam As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef Zc As Double, ByRef THETArad As Double, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double, ByRef MyPen As System.Drawing.Pen, ByRef MyB As Drawing.Brush)

        If Xc > MyG.Xmax Then Exit Sub
        If Xc < MyG.Xmin Then Exit Sub
        If Zc >= MyG.Ymax Then Exit Sub
        If Zc < MyG.Ymin Then Exit Sub

        Dim I As Integer
        Dim J As Integer
        Dim SCLPX As Double = MyG.ScaleX
        Dim SCLPY As Double = MyG.ScaleY
        Dim x1(), y1(), z1(), x2(), y2(), z2() As Double
        Dim x1p(), y1p(), x2p(), y2p() As Integer
        Dim MyGRP As New Drawing2D.GraphicsPath
        Dim MyGRP2 As New Drawing2D.GraphicsPath

        Dim SLC, R0 As Double

        R0 = Diameter * 0.5
        ' Twelve steps of 30° each. The arrays run from 0 to NP, so point 12 repeats point 0 on
        ' the circle.
        Dim NP = 12
        Dim DTHETA = 2 * Math.PI / NP

        ReDim x1(NP)
        ReDim y1(NP)
        ReDim z1(NP)
        ReDim x1p(NP)
        ReDim y1p(NP)
        ReDim x2(NP)
        ReDim y2(NP)
        ReDim z2(NP)
        ReDim x2p(NP)
        ReDim y2p(NP)

        For I = 0 To NP
            x1(I) = Xc + Thick * 0.5
            ' Plan y varies with cos around the centre while elevation z = Zc + R0 + R0·sin, so
            ' the rim's lowest point sits at Zc. Example: R0 = 1 and Zc = 0 give z from 0 to 2.
            y1(I) = Yc + R0 * Math.Cos(DTHETA * I)
            x2(I) = Xc - Thick * 0.5
            y2(I) = Yc + R0 * Math.Cos(DTHETA * I)
            z1(I) = Zc + R0 + R0 * Math.Sin(DTHETA * I)
        Next I

        ' Rotation acts only in the plan X–Y plane. The rotated y values are used for nothing
        ' except the front/back test below, because vertical screen position comes from z1.
        Call MOD_Math.Rotate_CoordinatesMult(x1, y1, Xc, Yc, THETArad)
        Call MOD_Math.Rotate_CoordinatesMult(x2, y2, Xc, Yc, THETArad)

        'Prepare points
        For I = 0 To NP
            x1p(I) = Xo + (x1(I) - MyG.Xmin) * SCLPX
            x2p(I) = Xo + (x2(I) - MyG.Xmin) * SCLPX
            ' Both rims share the same elevations, so y1p gives the screen height for both rims
            ' and for the connecting lines.
            y1p(I) = Yo + (MyG.Ymax - (z1(I))) * SCLPY
        Next I
        'Define Graphics Path
        For I = 0 To NP - 1
            J = I + 1
            MyGRP.AddLine(x1p(I), y1p(I), x1p(J), y1p(J))
            MyGRP2.AddLine(x2p(I), y1p(I), x2p(J), y1p(J))
        Next
        I = NP
        MyGRP.AddLine(x1p(I), y1p(I), x1p(0), y1p(0))
        MyGRP2.AddLine(x2p(I), y1p(I), x2p(0), y1p(0))

        'draw the front rib only if y2(0)>y1(0)
        If y2(0) > y1(0) Then
            g.FillPath(MyB, MyGRP2)
            g.DrawPath(MyPen, MyGRP2)
            For I = 0 To NP
                g.DrawLine(MyPen, x1p(I), y1p(I), x2p(I), y1p(I))
            Next
            g.FillPath(MyB, MyGRP)
            g.DrawPath(MyPen, MyGRP)
        Else
            g.FillPath(MyB, MyGRP)
            g.DrawPath(MyPen, MyGRP)
            For I = 0 To NP
                g.DrawLine(MyPen, x1p(I), y1p(I), x2p(I), y1p(I))
            Next
            g.FillPath(MyB, MyGRP2)
            g.DrawPath(MyPen, MyGRP2)
        End If

    End Sub

    ''' <summary>
    ''' Builds the same rotated-rectangle outline as DrawPlan_Rect but appends it to GRP instead of
    ''' drawing it. The caller can fill, stroke or hit-test the combined path. The same
    ''' centre-in-view test applies, so outlines centred off-screen are not added.
    ''' </summary>
    Public Sub PassDrawPlan_RectToGRP(ByRef GRP As Drawing2D.GraphicsPath, ByRef Width As Double, ByRef Height As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double)

        If Xc > MyG.Xmax Then Exit Sub
        If Xc < MyG.Xmin Then Exit Sub
        If Yc >= MyG.Ymax Then Exit Sub
        If Yc < MyG.Ymin Then Exit Sub

        Dim I As Integer
        Dim SCLPX As Double = MyG.ScaleX
        Dim SCLPY As Double = MyG.ScaleY
        Dim x(3), y(3) As Double
        Dim xp(3), yp(3) As Integer

        x(0) = Xc + Width * 0.5
        x(1) = Xc - Width * 0.5
        x(2) = x(1)
        x(3) = x(0)
        y(0) = Yc + Height * 0.5
        y(1) = y(0)
        y(2) = y(0) - Height
        y(3) = y(2)

        Call MOD_Math.Rotate_CoordinatesMult(x, y, Xc, Yc, THETArad)

        'Prepare points
        For I = 0 To 3
            xp(I) = Xo + (x(I) - MyG.Xmin) * SCLPX
            yp(I) = Yo + (MyG.Ymax - (y(I))) * SCLPY
        Next I

        'Define Graphics Path
        GRP.AddLine(xp(3), yp(3), xp(0), yp(0))
        For I = 1 To 3
            GRP.AddLine(xp(I - 1), yp(I - 1), xp(I), yp(I))
        Next

    End Sub

    ''' <summary>
    ''' Computes the wheel rims exactly as Draw_WheelSection does and appends both rim outlines to
    ''' grp as separate, unconnected figures. The connecting lines between the rims are not part of
    ''' the path.
    ''' </summary>
    Public Sub PassDraw_WheelSectionToGRP(ByRef grp As Drawing2D.GraphicsPath, ByRef Diameter As Double, ByRef Thick As Double, ByRef OpenDiam As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef Zc As Double, ByRef THETArad As Double, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double)

        If Xc > MyG.Xmax Then Exit Sub
        If Xc < MyG.Xmin Then Exit Sub
        If Zc >= MyG.Ymax Then Exit Sub
        If Zc < MyG.Ymin Then Exit Sub

        Dim I As Integer
        Dim J As Integer
        Dim SCLPX As Double = MyG.ScaleX
        Dim SCLPY As Double = MyG.ScaleY
        Dim x1(), y1(), z1(), x2(), y2(), z2() As Double
        Dim x1p(), y1p(), x2p(), y2p() As Integer
        Dim myGRP As New Drawing2D.GraphicsPath
        Dim myGRP2 As New Drawing2D.GraphicsPath

        Dim SLC, R0 As Double

        R0 = Diameter * 0.5
        Dim NP = 12
        Dim DTHETA = 2 * Math.PI / NP

        ReDim x1(NP)
        ReDim y1(NP)
        ReDim z1(NP)
        ReDim x1p(NP)
        ReDim y1p(NP)
        ReDim x2(NP)
        ReDim y2(NP)
        ReDim z2(NP)
        ReDim x2p(NP)
        ReDim y2p(NP)

        For I = 0 To NP
            x1(I) = Xc + Thick * 0.5
            y1(I) = Yc + R0 * Math.Cos(DTHETA * I)
            x2(I) = Xc - Thick * 0.5
            y2(I) = Yc + R0 * Math.Cos(DTHETA * I)
            z1(I) = Zc + R0 + R0 * Math.Sin(DTHETA * I)
        Next I

        Call MOD_Math.Rotate_CoordinatesMult(x1, y1, Xc, Yc, THETArad)
        Call MOD_Math.Rotate_CoordinatesMult(x2, y2, Xc, Yc, THETArad)

        'Prepare points
        For I = 0 To NP
            x1p(I) = Xo + (x1(I) - MyG.Xmin) * SCLPX
            x2p(I) = Xo + (x2(I) - MyG.Xmin) * SCLPX
            y1p(I) = Yo + (MyG.Ymax - (z1(I))) * SCLPY
        Next I
        'Define Graphics Path
        For I = 0 To NP - 1
            J = I + 1
            myGRP.AddLine(x1p(I), y1p(I), x1p(J), y1p(J))
            myGRP2.AddLine(x2p(I), y1p(I), x2p(J), y1p(J))
        Next
        I = NP
        myGRP.AddLine(x1p(I), y1p(I), x1p(0), y1p(0))
        myGRP2.AddLine(x2p(I), y1p(I), x2p(0), y1p(0))

        ' Passing False to AddPath keeps each rim as its own figure instead of joining the end of
        ' one to the start of the next.
        grp.AddPath(myGRP, False)
        grp.AddPath(myGRP2, False)

    End Sub

    ''' <summary>
    ''' Finds the plan object under the cursor. It writes the object kind to SEL_T and its indices
    ''' to SEL_N, SEL_i and SEL_j, and SEL_T stays −1 when nothing is hit. Borings, building
    ''' footings and project footings are tested in that order, and each returns on its first hit.
    ''' Extruded structures are tested last. Each category is wrapped in its own Try, so an
    ''' exception in one category does not stop the later ones.
    ''' </summary>
    Public Sub DetectPlan_MouseDown(ByRef MyN As Integer, ByRef X As Double, ByRef Y As Double, ByRef BLDG As List(Of MOD_Buildings.Building), ByRef myI As MODprojectInfo.ProjectInformation, ByRef SEL_T As Integer, ByRef SEL_N As Integer, ByRef SEL_i As Integer, ByRef SEL_j As Integer, LaunchDialogs As Boolean, nSectionCur1 As Integer, ByRef MouseCur As Point, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim I As Integer
        Dim ii, jj As Integer
        Dim Ok As Boolean
        Dim MyString As String = ""
        ' SEL_T is reset first so that a miss in every category reports −1.
        SEL_T = -1

        'Detect Borings
        Try

            ' A boring counts as hit when its plan detection path reports IsSelected. The loop
            ' starts at index 1, so boring 0 is not returned here.
            For I = 1 To P3.Borings.Count - 1
                Ok = P3.Borings(I).DetectPathPlan.IsSelected
                If Ok Then
                    ' Borings report kind 2 with both sub-indices −1.
                    SEL_T = 2
                    SEL_i = -1
                    SEL_j = -1
                    SEL_N = I
                    Exit Sub
                End If
            Next I
        Catch ex As Exception
        End Try


        Try

            For I = 0 To BLDG.Count - 1
                ' Only buildings active at stage MyN are tested. The footing test gets both world
                ' and pixel mouse coordinates and returns the footing's row and column indices
                ' through ii and jj.
                If BLDG(I).IsActive(MyN) Then


                    'BUILDING FOOTINGS
                    Ok = BLDG(I).DetectPlan_BuildingFootings(MyN, X, Y, ii, jj, MouseCur.X, MouseCur.Y)

                    ' Building footings report kind 0, with the building index in SEL_N and the
                    ' footing indices in SEL_i and SEL_j.
                    If Ok Then
                        SEL_T = 0
                        SEL_i = ii
                        SEL_j = jj
                        SEL_N = I
                        Exit Sub
                    End If
                End If
            Next I
        Catch ex As Exception
            MyString = ""
        End Try


        Try

            For I = 0 To P3.Footings.Count - 1
                Ok = P3.Footings(I).DetectPlan(X, Y, MyN, MouseCur.X, MouseCur.Y)
                If Ok Then
                    ' Project footings report kind 1 with the footing index in SEL_N.
                    SEL_T = 1
                    SEL_i = -1
                    SEL_j = -1
                    SEL_N = I
                    Exit Sub
                End If

            Next I
        Catch ex As Exception
        End Try

        'check if extruded structure
        Try
            If P3.ExtrudedStructures.Count > 0 Then
                For I = 0 To P3.ExtrudedStructures.Count - 1
                    ' This loop does not exit on a hit, so when several structures detect the
                    ' cursor, the last index remains. Structures share kind 2 with borings.
                    If P3.ExtrudedStructures(I).MyDetect.IsDetected(MouseCur.X, MouseCur.Y) Then

                        SEL_T = 2 'structures
                        SEL_i = -1
                        SEL_j = -1
                        SEL_N = I

                    End If
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the list with four tagged nodes forming a 30-by-30 square at elevation Z0. The
    ''' nodes go around the square in order N0 (X0, Y0), N1 (X0, Y0+30), N2 (X0+30, Y0+30), N3
    ''' (X0+30, Y0).
    ''' </summary>
    Public Sub SetDefault_NODES(ByRef NN As List(Of NODE), ByRef X0 As Double, ByRef Y0 As Double, ByVal Z0 As Double)

        NN.Clear()
        Dim I As Integer
        For I = 0 To 3
            NN.Add(New NODE(True))
            NN(I).IsSurface = False
            NN(I).Name = "N" & I
            NN(I).Index = I
            NN(I).X = X0
            ' The loop first places every node straight up the Y axis, 30 apart. The lines after
            ' the loop move N2 and N3 to close the square.
            NN(I).Y = Y0 + I * 30
            NN(I).Z = Z0
        Next
        ' Example: X0 = 0 and Y0 = 0. After the loop N2 is at (0, 60) and N3 at (0, 90). These
        ' lines move them to (30, 30) and (30, 0).
        NN(2).X = X0 + 30
        NN(2).Y = NN(1).Y
        NN(3).X = NN(2).X
        NN(3).Y = NN(0).Y
    End Sub

    ''' <summary>
    ''' Replaces the list with four variable nodes at the corners (X0,Y0), (X0,Y1), (X1,Y1),
    ''' (X1,Y0), in the same winding order as SetDefault_NODES. Each node gets nS + 1 stage
    ''' elevations, all equal to Z0.
    ''' </summary>
    Public Sub SetDefault_NODES_VAR(ByRef NN As List(Of NODE_VAR), ByRef X0 As Double, ByRef Y0 As Double, ByRef Z0 As Double, ByRef X1 As Double, ByRef Y1 As Double, ByVal nS As Integer)

        NN.Clear()
        Dim I As Integer
        For I = 0 To 3
            NN.Add(New NODE_VAR(True))
        Next

        I = 0
        NN(I).Name = "NV" & I
        NN(I).X = X0
        NN(I).Y = Y0
        ' Z is sized per node to stages 0..nS. This must happen before the loop at the end fills
        ' the elevations.
        ReDim NN(I).Z(nS)

        I = 1
        NN(I).Name = "NV" & I
        NN(I).X = X0
        NN(I).Y = Y1
        ReDim NN(I).Z(nS)

        I = 2
        NN(I).Name = "NV" & I
        NN(I).X = X1
        NN(I).Y = Y1
        ReDim NN(I).Z(nS)

        I = 3
        NN(I).Name = "NV" & I
        NN(I).X = X1
        NN(I).Y = Y0
        ReDim NN(I).Z(nS)

        ' Every stage starts at the same elevation Z0, so the default ground surface is flat in
        ' all stages.
        For I = 0 To nS
            NN(0).Z(I) = Z0
            NN(1).Z(I) = Z0
            NN(2).Z(I) = Z0
            NN(3).Z(I) = Z0
        Next

    End Sub

    ''' <summary>
    ''' Replaces WP with a single closed wall perimeter of four fixed-toe segments through node
    ''' indices 0→1→2→3→0, tied to design section 0 and wall 0. It expects the node list to already
    ''' hold four nodes at those indices, as SetDefault_NODES provides.
    ''' </summary>
    Public Sub SetDefault_WallPerimeters(ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef NN As List(Of NODE), ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim WALPER As New MOD_WallPerimeters.WallPerimeter(True, P3)
        WP.Clear()
        WALPER.Name = "Perimeter 0"
        WALPER.DS_Index = 0
        WALPER.W_Index = 0
        ' SEGS is emptied first so that the four AddNewSegment calls leave exactly four segments,
        ' indexed 0 to 3.
        WALPER.SEGS.Clear()

        'Add 4 segmens
        Dim I As Integer
        For I = 0 To 3
            WALPER.AddNewSegment()
        Next

        'Set segment properties
        WALPER.SEGS(0).Name = "WN1"
        WALPER.SEGS(0).ToeType = ToeEndType.FIXED
        WALPER.SEGS(0).StartPT.N1 = 0
        WALPER.SEGS(0).EndPT.N1 = 1
        WALPER.SEGS(0).L1 = 1.0#
        WALPER.SEGS(0).L2 = 1.0#


        WALPER.SEGS(1).Name = "WN1"
        WALPER.SEGS(1).ToeType = ToeEndType.FIXED
        WALPER.SEGS(1).StartPT.N1 = 1
        WALPER.SEGS(1).EndPT.N1 = 2
        WALPER.SEGS(1).L1 = 1.0#
        WALPER.SEGS(1).L2 = 1.0#

        WALPER.SEGS(2).Name = "WN2"
        WALPER.SEGS(2).ToeType = ToeEndType.FIXED
        WALPER.SEGS(2).StartPT.N1 = 2
        WALPER.SEGS(2).EndPT.N1 = 3
        WALPER.SEGS(2).L1 = 1.0#
        WALPER.SEGS(2).L2 = 1.0#

        WALPER.SEGS(3).Name = "WN4"
        WALPER.SEGS(3).ToeType = ToeEndType.FIXED
        WALPER.SEGS(3).StartPT.N1 = 3
        ' The last segment ends at node 0, which closes the perimeter back to its start.
        WALPER.SEGS(3).EndPT.N1 = 0
        WALPER.SEGS(3).L1 = 1.0#
        WALPER.SEGS(3).L2 = 1.0#

        WALPER.UserActive = False
        ' IsActive is sized to stages 0..nS of design section 0, and every stage is set active.
        Dim nS As Integer = P3.DesignSections(0).GetNumberOfStages()
        ReDim WALPER.IsActive(nS)
        For I = 0 To nS
            WALPER.IsActive(I) = True
        Next

        WP.Add(WALPER)


    End Sub

    ''' <summary>
    ''' Nodes must be created before the wall perimeter because its segments refer to node indices 0
    ''' to 3. The default square is anchored at the stage 0 wall position and the wall top
    ''' elevation.
    ''' </summary>
    Public Sub SetDefault_WallPerimeter_Nodes(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        SetDefault_NODES(P3.NODES, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.Staging(0).MyWall.Top)
        SetDefault_WallPerimeters(P3.WallPerimeters, P3.NODES, P3)
    End Sub

    ''' <summary>
    ''' Rebuilds the perimeter from the variable nodes. It adds one point per node, in list order,
    ''' referenced by TAG, with the flag True to mark a variable node.
    ''' </summary>
    Public Sub SetDefault_PER(ByRef P As MOD_Perimeters3D.Perimeter3D, ByRef NN As List(Of NODE_VAR))

        Dim I As Integer
        Dim nP As Integer = NN.Count - 1
        P.PTS.Clear()
        P.Name = "Project Perimeter"
        For I = 0 To nP
            P.AddNode(I, NN(I).TAG, True)
        Next
    End Sub

    ''' <summary>
    ''' Overload for fixed nodes: points are added with the flag False. A non-empty MyName replaces
    ''' the default perimeter name.
    ''' </summary>
    Public Sub SetDefault_PER(ByRef P As MOD_Perimeters3D.Perimeter3D, ByRef NN As List(Of NODE), Optional MyName As String = "")

        Dim I As Integer
        Dim nP As Integer = NN.Count - 1
        P.PTS.Clear()

        For I = 0 To nP
            P.AddNode(I, NN(I).TAG, False)
        Next
        P.Name = "Project Perimeter"
        If MyName <> "" Then P.Name = MyName

    End Sub

    ''' <summary>
    ''' Builds a default 3D model from a 2D design section. The steps are wall-perimeter nodes,
    ''' variable nodes spanning the section's ground surfaces, two perimeters, and two surfaces;
    ''' wales, struts, anchors and slabs are left empty. Each step has its own Try, so a failed step
    ''' leaves that part at its default or empty and the later steps still run.
    ''' </summary>
    Public Sub SetDefault3D(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Try
            SetDefault_WallPerimeter_Nodes(DS, P3)
        Catch ex As Exception

        End Try


        Try
            ' X0 lies beyond the first left-surface point by the same distance that point lies
            ' from the wall, and X1 mirrors the last right-surface point the same way. Example:
            ' wall X 0 and left point −50 give X0 = −100. The plan Y extent is fixed at ±400.
            Dim X0 = DS.Staging(0).S(0).SurfaceL(0).X - (DS.Staging(0).MyWall.X - DS.Staging(0).S(0).SurfaceL(0).X)
            Dim X1 = DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X + (DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X - DS.Staging(0).MyWall.X)
            SetDefault_NODES_VAR(P3.NODES_VAR, X0, -400.0#, DS.Staging(0).MyWall.Top, X1, 400.0#, DS.GetNumberOfStages())
        Catch ex As Exception

        End Try


        'ADD SURFACE PERIMETERS
        P3.Perimeters3D.Clear()
        ' Both perimeters are added before either is filled, so indices 0 and 1 exist even if
        ' filling fails.
        P3.Perimeters3D.Add(New MOD_Perimeters3D.Perimeter3D(True))
        P3.Perimeters3D.Add(New MOD_Perimeters3D.Perimeter3D(True))
        'NATURAL SURFACE perimeter
        Try
            ' Perimeter 0 traces the variable nodes (natural ground) and perimeter 1 traces the
            ' fixed nodes (excavation).
            SetDefault_PER(P3.Perimeters3D(0), P3.NODES_VAR)
        Catch ex As Exception
        End Try

        'EXCAVATION SURFACE perimeter

        Try
            SetDefault_PER(P3.Perimeters3D(1), P3.NODES, "Excavation Perimeter")
        Catch ex As Exception

        End Try

        'ADD SURFACES
        P3.Surfaces3D.Clear()
        Try
            'Natural
            Dim ITEM As New MOD_Surfaces3D.Surface3D
            ITEM = ITEM.SetDefault_NaturalSurface(P3.NODES_VAR, DS)
            P3.Surfaces3D.Add(ITEM)
        Catch ex As Exception
        End Try

        Try
            'Excavation surface
            Dim ITEM As New MOD_Surfaces3D.Surface3D
            ' The excavation surface uses the variable nodes, the fixed nodes and perimeter 1.
            ' Renaming it through index 1 relies on the natural surface having been added at index
            ' 0 just before.
            ITEM = ITEM.SetDefault_ExcavationSurface(P3.NODES_VAR, DS, P3.NODES, P3.Perimeters3D(1), 1, 1)
            P3.Surfaces3D.Add(ITEM)
            P3.Surfaces3D(1).Name = "Excavation Surface"
        Catch ex As Exception

        End Try

        'ADD WALES
        P3.WaleSegments.Clear()

        'ADD STRUTS
        P3.Struts3D.Clear()

        'ADD Anchors (Tiebacks)
        P3.Anchors3D.Clear()

        'ADD Slabs
        P3.Slabs3D.Clear()


    End Sub

    ''' <summary>
    ''' Straight-line distance in 3D. Example: from (0,0,0) to (3,4,12) gives 13.
    ''' </summary>
    Public Function Lnodes3D(ByRef N1 As NODE, ByRef N2 As NODE) As Double
        Lnodes3D = Math.Sqrt((N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2 + (N2.Z - N1.Z) ^ 2)
    End Function

    Public Sub DrawNodes3D(ByRef N As List(Of NODE), ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer)
        ' A list that is Nothing draws nothing. Each node goes through the default-colour
        ' overload, which also rebuilds that node's detection path.
        If N Is Nothing Then Exit Sub
        For I = 0 To N.Count - 1
            DrawNode3D(N(I), g, MyG, MyXo, MyYo)
        Next
    End Sub

    ''' <summary>
    ''' Draws a node marker with a label. It replaces N.DetectPath with a new DetectionPath whose
    ''' GRP is passed to DrawSimpleMark, so the hit area follows the node's latest drawn position.
    ''' When Show_XY is on, the label adds the coordinates rounded to three decimals.
    ''' </summary>
    Public Sub DrawNode3D(ByRef N As NODE, ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer)

        Dim xp As Integer = MyXo + (N.X - MyG.Xmin) * MyG.ScaleX
        Dim yp As Integer = MyYo + (MyG.Ymax - N.Y) * MyG.ScaleY
        N.DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        DrawSimpleMark(g, xp, yp, 4, True, 10, Pens.Green, Brushes.Yellow, N.DetectPath.GRP)
        Dim MyStr As String = N.Name
        If MOD_DrawDeepEX2D.Show_XY Then MyStr = MyStr & " (" & Math.Round(N.X, 3) & ", " & Math.Round(N.Y, 3) & ")"
        ' The label starts 5 px right of the marker centre so the marker does not cover it.
        xp = xp + 5
        g.DrawString(MyStr, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Black, xp, yp)

    End Sub

    ''' <summary>
    ''' Same as the other overload but with the caller's pen and brush for the marker. The label is
    ''' skipped when the name is empty and Show_XY is off.
    ''' </summary>
    Public Sub DrawNode3D(ByRef N As NODE, ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, MyPen As Pen, MyBrush As Brush)

        Dim xp As Integer = MyXo + (N.X - MyG.Xmin) * MyG.ScaleX
        Dim yp As Integer = MyYo + (MyG.Ymax - N.Y) * MyG.ScaleY
        N.DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        DrawSimpleMark(g, xp, yp, 4, True, 10, MyPen, MyBrush, N.DetectPath.GRP)
        Dim MyStr As String = N.Name
        If MOD_DrawDeepEX2D.Show_XY Then MyStr = MyStr & " (" & Math.Round(N.X, 3) & ", " & Math.Round(N.Y, 3) & ")"
        xp = xp + 5
        If MyStr <> "" Then g.DrawString(MyStr, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Black, xp, yp)


    End Sub


    ''' <summary>
    ''' Draws a steel beam in plan from NN1 to NN2. The outline is a rectangle of half-width bf with
    ''' two inner web lines at ±tw, shifted sideways by DY, with optional end skews THETA1 and
    ''' THETA2. It is rotated to the NN1–NN2 direction. The plan widths depend on section type and
    ''' rotation BETA, and the outline is appended to GRPD for later hit testing.
    ''' </summary>
    Public Sub DrawPlan_Beam(ByRef g As Drawing.Graphics, ByRef MyBM As MOD_SteelBeams.SteelBeam, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef SCLP As Double, ByRef SCL As Double, ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef BETA As Double, Optional ByRef C_Off As Double = 0, Optional ByRef AutoC_off As Boolean = False, Optional ByRef THETA1 As Double = 0, Optional ByRef THETA2 As Double = 0, Optional ByRef GRPD As Drawing2D.GraphicsPath = Nothing, Optional ByRef MyFillBrush As Drawing.Brush = Nothing, Optional ResetPath As Boolean = True)

        If GRPD Is Nothing Then GRPD = New Drawing2D.GraphicsPath
        Dim mypen As Pen = New Pen(Drawing.Color.DimGray)
        Dim MyPenB As Pen = New Pen(Drawing.Color.Black)
        Dim MyBrush As SolidBrush = New SolidBrush(Drawing.Color.LightGray)

        Dim I As Integer
        Dim ThicknessSet, L, DY1(), DY2(), ALFA, ThickWeb, X1(), Y1(), THETArad, DX1, DX2, DX, DY As Double
        Dim xp(), yp(), xp1, yp1, xp2, yp2 As Integer
        Dim n As Integer

        THETArad = BETA * Math.PI / 180.0#
        Dim THETA1rad As Double = THETA1 * Math.PI / 180.0#
        Dim THETA2rad As Double = THETA2 * Math.PI / 180.0#
        Dim bf As Double, tw As Double, DXANG As Double


        ' Types 0, 3 and 6 (and type 2 below): at BETA 90 the plan width is the depth D with solid
        ' web lines; at 0 it is the flange width with dashed lines. At other angles the depth and
        ' flange width are projected by |sin| and |cos|. Type 1 uses D with an inner width of D −
        ' 2·tP. Any other type leaves both widths at zero.
        If MyBM.Type = 0 Or MyBM.Type = 3 Or MyBM.Type = 6 Then
            If BETA = 90.0# Then
                bf = MyBM.D
                tw = (MyBM.D - 2 * MyBM.tf)
                MyPenB.DashStyle = DashStyle.Solid
            ElseIf BETA = 0.0# Then
                bf = MyBM.bf
                tw = MyBM.tw
                MyPenB.DashStyle = DashStyle.Dash
            Else
                ' Example: D 0.5, bf 0.2 and BETA 30° give 0.5·0.5 + 0.2·0.866 ≈ 0.423.
                bf = MyBM.D * Math.Abs(Math.Sin(THETArad)) + MyBM.bf * Math.Abs(Math.Cos(THETArad))
                tw = bf - 2 * MyBM.tw
                MyPenB.DashStyle = DashStyle.Dash
            End If
        ElseIf MyBM.Type = 1 Then
            bf = MyBM.D
            tw = bf - 2 * MyBM.tP
            MyPenB.DashStyle = DashStyle.Dash
        ElseIf MyBM.Type = 2 Then
            If BETA = 90.0# Then
                bf = MyBM.D
                tw = (MyBM.D - 2 * MyBM.tw)
                MyPenB.DashStyle = DashStyle.Solid
            ElseIf BETA = 0.0# Then
                bf = MyBM.bf
                tw = (MyBM.bf - 2 * MyBM.tw)
                MyPenB.DashStyle = DashStyle.Dash
            Else
                bf = MyBM.D * Math.Abs(Math.Sin(THETArad)) + MyBM.bf * Math.Abs(Math.Cos(THETArad))
                tw = bf - 2 * MyBM.tw
                MyPenB.DashStyle = DashStyle.Dash
            End If
        End If
        ' The widths become half-widths in world units scaled by SCL/SCLP. Because the pixel
        ' mapping later multiplies by SCLP, the drawn half-width is size·SCL/2 pixels. Example: a
        ' width of 0.3 with SCL 20 draws 3 px each side of the axis.
        bf *= SCL / SCLP / 2
        tw *= SCL / SCLP / 2
        DX1 = bf
        DX2 = tw


        L = Math.Sqrt((NN1.X - NN2.X) ^ 2 + (NN1.Y - NN2.Y) ^ 2)
        ReDim DY1(7)
        ReDim DY2(7)
        ReDim X1(7)
        ReDim Y1(7)
        ReDim xp(7)
        ReDim yp(7)
        ' With AutoC_off, the offset is one full half-width toward the sign of C_Off, so one beam
        ' face lies on the node line; a zero C_Off leaves DY at 0. Without it, C_Off is used
        ' directly as a world offset.
        If AutoC_off Then
            If C_Off > 0 Then
                DY = bf
            ElseIf C_Off < 0 Then
                DY = -bf
            End If
        Else
            DY = C_Off
        End If
        ' The shape is built along +X from NN1 with the true plan length L, and rotated into place
        ' afterwards. Points 0 to 3 form the outer rectangle and points 4 to 7 the ends of the two
        ' web lines.
        X1(0) = NN1.X
        X1(1) = NN1.X + L
        X1(2) = X1(1)
        X1(3) = X1(0)

        X1(4) = X1(0)
        X1(5) = X1(1)
        X1(6) = X1(1)
        X1(7) = X1(0)

        Y1(0) = NN1.Y + bf + DY
        Y1(1) = Y1(0)
        Y1(2) = NN1.Y - bf + DY
        Y1(3) = Y1(2)

        Y1(4) = NN1.Y - tw + DY
        Y1(5) = Y1(4)
        Y1(6) = NN1.Y + tw + DY
        Y1(7) = Y1(6)

        ThicknessSet = False

        ' An end skew moves the top corners back and the bottom corners forward by
        ' half-width·tan(angle). Example: half-width 1 at 45° moves X1(0) by −1 and X1(3) by +1.
        If THETA1rad <> 0 Then
            ALFA = Math.Tan(THETA1rad)
            X1(0) = X1(0) + (-bf * ALFA)
            X1(3) = X1(3) + (bf * ALFA)
            X1(4) = X1(4) + (tw * ALFA)
            X1(7) = X1(7) + (-tw * ALFA)
        End If

        If THETA2rad <> 0 Then
            ALFA = Math.Tan(THETA2rad)
            X1(1) = X1(1) + (-bf * ALFA)
            X1(2) = X1(2) + (bf * ALFA)
            X1(5) = X1(5) + (tw * ALFA)
            X1(6) = X1(6) + (-tw * ALFA)
        End If

        ' The angle is taken from the NN1–NN2 line and used to rotate all eight points about NN1,
        ' so the beam axis lies along the member. A zero angle skips the rotation.
        ALFA = Mod_Math.FindAnglefromX(NN2.X, NN2.Y, NN1.X, NN1.Y)
        If ALFA <> 0 Then
            Call Mod_Math.Rotate_CoordinatesMult(X1, Y1, NN1.X, NN1.Y, ALFA)
        End If

        Dim myGRP As New Drawing2D.GraphicsPath
        For I = 0 To X1.GetUpperBound(0)
            ' Both axes use SCLP rather than the GraphSetting scales, so the caller's SCLP must
            ' match the view's scale.
            xp(I) = Xo + (X1(I) - MyG.Xmin) * SCLP
            yp(I) = Yo + (MyG.Ymax - (Y1(I))) * SCLP
        Next I
        For I = 0 To 2
            myGRP.AddLine(xp(I), yp(I), xp(I + 1), yp(I + 1))
        Next I
        xp1 = xp(0)
        yp1 = yp(0)
        xp2 = xp(3)
        yp2 = yp(3)
        myGRP.AddLine(xp2, yp2, xp1, yp1)

        g.FillPath(MyFillBrush, myGRP)
        g.DrawPath(System.Drawing.Pens.Black, myGRP)

        'Add Web
        If MyBM.Type <> 6 Then
            g.DrawLine(MyPenB, xp(7), yp(7), xp(6), yp(6))
            g.DrawLine(MyPenB, xp(4), yp(4), xp(5), yp(5))
        End If

        'Add to the graphical path
        If ResetPath Then GRPD = New Drawing2D.GraphicsPath
        GRPD.AddPath(myGRP, False)
        myGRP.Dispose()
        mypen.Dispose()
        MyPenB.Dispose()
        MyBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Concrete-beam counterpart of DrawPlan_Beam. It draws only the outer rectangle, with
    ''' half-width H chosen from BETA, the same offset and end-skew rules, and rotation to the
    ''' member direction. The outline is copied into MyGRP, which is created if it is Nothing and
    ''' reset before the copy.
    ''' </summary>
    Public Sub DrawPlan_ConcreteBeam(ByRef g As Drawing.Graphics, ByRef MyBM As MOD_ConcreteSections.ConcreteSection, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef SCLP As Double, ByRef SCL As Double, ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef BETA As Double, ByRef C_off As Double, ByRef AutoC_Off As Boolean, ByRef THETA1 As Double, ByRef THETA2 As Double, ByRef MyGRP As Drawing2D.GraphicsPath, ByRef MyBR As Drawing.Brush)

        Dim mypen As Pen = New Pen(Drawing.Color.DimGray)
        Dim MyPenB As Pen = New Pen(Drawing.Color.Black)
        Dim MyBrush As SolidBrush = New SolidBrush(Drawing.Color.LightGray)

        Dim I As Integer
        Dim ThicknessSet, L, DY1(), DY2(), ALFA, ThickWeb, X1(), Y1(), THETArad, DX1, DX2, DX, DY As Double
        Dim xp(), yp(), xp1, yp1, xp2, yp2 As Integer
        Dim n As Integer

        THETArad = BETA * Math.PI / 180.0#
        Dim ThicknessWeb As Double = 0.3
        Dim H As Double, bf As Double, tw As Double

        ' At BETA 90 the plan width is the section height H, and at 0 it is the flange width Bf.
        ' Other angles project both by |sin| and |cos|.
        If BETA = 90.0# Then
            H = MyBM.H
            tw = (MyBM.H - 2 * MyBM.Tf)
            MyPenB.DashStyle = DashStyle.Solid
        ElseIf BETA = 0.0# Then
            H = MyBM.Bf
            tw = MyBM.Tw
            MyPenB.DashStyle = DashStyle.Dash
        Else
            H = MyBM.H * Math.Abs(Math.Sin(THETArad)) + MyBM.Bf * Math.Abs(Math.Cos(THETArad))
            tw = H - 2 * MyBM.Tw
            MyPenB.DashStyle = DashStyle.Dash
        End If
        ' These are the same half-width conversions as the steel beam, so the drawn half-width in
        ' pixels is size·SCL/2.
        H *= SCL / SCLP / 2
        tw *= SCL / SCLP / 2
        DX1 = H
        DX2 = tw
        L = Math.Sqrt((NN1.X - NN2.X) ^ 2 + (NN1.Y - NN2.Y) ^ 2)
        ReDim DY1(3)
        ReDim DY2(3)
        ReDim X1(3)
        ReDim Y1(3)
        ReDim xp(3)
        ReDim yp(3)
        Dim THETA1rad As Double = THETA1 * Math.PI / 180
        Dim THETA2rad As Double = THETA2 * Math.PI / 180
        If AutoC_Off Then
            If C_off > 0 Then
                DY = H
            ElseIf C_off < 0 Then
                DY = -H
            End If
        Else
            DY = C_off
        End If
        X1(0) = NN1.X
        X1(1) = NN1.X + L
        X1(2) = X1(1)
        X1(3) = X1(0)
        Y1(0) = NN1.Y + H + DY
        Y1(1) = Y1(0)
        Y1(2) = NN1.Y - H + DY
        Y1(3) = Y1(2)

        ThicknessSet = False

        If THETA1rad <> 0 Then
            ALFA = Math.Tan(THETA1rad)
            X1(0) = X1(0) + (-H * ALFA)
            X1(3) = X1(3) + (H * ALFA)
        End If

        If THETA2rad <> 0 Then
            ALFA = Math.Tan(THETA2rad)
            X1(1) = X1(1) + (-H * ALFA)
            X1(2) = X1(2) + (H * ALFA)
        End If

        ALFA = Mod_Math.FindAnglefromX(NN2.X, NN2.Y, NN1.X, NN1.Y)
        If ALFA <> 0 Then
            Call Mod_Math.Rotate_CoordinatesMult(X1, Y1, NN1.X, NN1.Y, ALFA)
        End If

        Dim BeamGRP As New Drawing2D.GraphicsPath
        For I = 0 To X1.GetUpperBound(0)
            xp(I) = Xo + (X1(I) - MyG.Xmin) * SCLP
            yp(I) = Yo + (MyG.Ymax - (Y1(I))) * SCLP
        Next I
        For I = 0 To 2
            BeamGRP.AddLine(xp(I), yp(I), xp(I + 1), yp(I + 1))
        Next I
        xp1 = xp(0)
        yp1 = yp(0)
        xp2 = xp(3)
        yp2 = yp(3)
        BeamGRP.AddLine(xp2, yp2, xp1, yp1)

        g.FillPath(MyBR, BeamGRP)
        g.DrawPath(System.Drawing.Pens.Black, BeamGRP)

        ' MyGRP is reset before the copy, so afterwards it holds only this beam's outline.
        If MyGRP Is Nothing Then MyGRP = New Drawing2D.GraphicsPath()
        MyGRP.Reset()
        MyGRP.AddPath(BeamGRP, False)

    End Sub

    ''' <summary>
    ''' Lets the perimeter build its own pixel path from the fixed and variable nodes with the given
    ''' offset, then outlines the path in black and fills it with MyColor. The fill comes after the
    ''' outline, so it paints over the inner half of the stroke.
    ''' </summary>
    Public Sub DrawPlan_PerimeterSurface(ByRef g As Drawing.Graphics, ByRef PER As MOD_Perimeters3D.Perimeter3D, ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Xo As Integer, ByRef YO As Integer, ByRef SCLP As Double, ByRef MyColor As Color, ByRef MyOffset As Double)

        Dim nP As Integer = PER.PTS.Count - 1
        Dim myGRP As Drawing2D.GraphicsPath = Nothing
        Dim MSB As New SolidBrush(MyColor)
        Try
            Call PER.GenerateGraphicsPath(NN, NV, MyG, MyI, Xo, YO, SCLP, myGRP, MyOffset)
            g.DrawPath(Pens.Black, myGRP)
            g.FillPath(MSB, myGRP)
        Catch ex As Exception

        End Try
        myGRP.Dispose()
        MSB.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a perimeter as a dashed outline in MyColor. It then stores a hit-test band in
    ''' PER.DetectPath.GRP: the outline widened by a 2 px pen, so clicking near the line selects the
    ''' perimeter.
    ''' </summary>
    Public Sub DrawPlan_Perimeter3D(ByRef g As Drawing.Graphics, ByRef PER As MOD_Perimeters3D.Perimeter3D, ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Xo As Integer, ByRef YO As Integer, ByRef SCLP As Double, ByRef MyColor As Color, Optional ByRef MyOffset As Double = 0)

        Dim nP As Integer = PER.PTS.Count - 1
        Dim myGRP As Drawing2D.GraphicsPath = Nothing
        Dim MSB As New SolidBrush(MyColor)
        Try
            Call PER.GenerateGraphicsPath(NN, NV, MyG, MyI, Xo, YO, SCLP, myGRP, MyOffset)
            Using DashPen As New Pen(MyColor) With {.DashStyle = DashStyle.Dash}
                g.DrawPath(DashPen, myGRP)
            End Using
            ' Widen changes myGRP in place. It therefore runs only after the dashed outline has
            ' been drawn, and the detection path receives the widened copy.
            PER.DetectPath.GRP = New Drawing2D.GraphicsPath
            Using WidenPen As New Pen(Drawing.Color.Blue, 2.0!)
                myGRP.Widen(WidenPen)
            End Using
            PER.DetectPath.GRP.AddPath(myGRP, True)
        Catch ex As Exception

        End Try
        myGRP.Dispose()
        MSB.Dispose()

    End Sub

    ''' <summary>
    ''' Sums AreaUnderLineSegment along every edge from point 0 to point nP and back to point 0.
    ''' A total of zero, a single point, or an empty list all count as clockwise.
    ''' </summary>
    Public Function Path_IsClockWise(ByRef p As List(Of Dpoint)) As Boolean
        Dim MyOut As Boolean = False
        Dim nP As Integer = p.Count - 1
        Dim S As Double
        ' Each edge's contribution comes from AreaUnderLineSegment, added from point 0 through the
        ' last point.
        If nP <= 0 Then Return True
        Dim X0, Y0, X1, Y1 As Double
        X0 = p(0).X
        Y0 = p(0).Y
        For I = 1 To nP
            X1 = p(I).X
            Y1 = p(I).Y
            S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, X1, Y1)
            X0 = X1
            Y0 = Y1
        Next
        ' The closing edge from the last point back to point 0 completes the loop, so the sum
        ' covers the whole polygon.
        S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, p(0).X, p(0).Y)
        If S >= 0 Then MyOut = True
        Return MyOut
    End Function

    ''' <summary>
    ''' Array overload: the point count comes from x alone, so y must have at least as many entries.
    ''' It uses the same edge sum and the same rule that a zero sum or a single point counts as
    ''' clockwise.
    ''' </summary>
    Public Function Path_IsClockWise(ByRef x() As Double, ByRef y() As Double) As Boolean
        Dim MyOut As Boolean = False
        Dim nP As Integer = x.GetUpperBound(0)
        Dim S As Double
        If nP <= 0 Then Return True
        Dim X0, Y0, X1, Y1 As Double
        X0 = x(0)
        Y0 = y(0)
        For I = 1 To nP
            X1 = x(I)
            Y1 = y(I)
            S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, X1, Y1)
            X0 = X1
            Y0 = Y1
        Next
        S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, x(0), y(0))
        If S >= 0 Then MyOut = True
        Return MyOut
    End Function

    ''' <summary>
    ''' Vertex-list overload with the same edge sum and rules, reading the lower-case x and y
    ''' fields.
    ''' </summary>
    Public Function Path_IsClockWise(ByRef p As List(Of DeepExLink.Vertex)) As Boolean
        Dim MyOut As Boolean = False
        Dim nP As Integer = p.Count - 1
        Dim S As Double
        If nP <= 0 Then Return True
        Dim X0, Y0, X1, Y1 As Double
        X0 = p(0).x
        Y0 = p(0).y
        For I = 1 To nP
            X1 = p(I).x
            Y1 = p(I).y
            S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, X1, Y1)
            X0 = X1
            Y0 = Y1
        Next
        S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, p(0).x, p(0).y)
        If S >= 0 Then MyOut = True
        Return MyOut
    End Function

    ''' <summary>
    ''' Node3D overload. Only X and Y enter the sum, so Z has no effect on the winding result.
    ''' </summary>
    Public Function Path_IsClockWise(ByRef p As List(Of MOD_RC_Slab.Node3D)) As Boolean
        Dim MyOut As Boolean = False
        Dim nP As Integer = p.Count - 1
        Dim S As Double
        If nP <= 0 Then Return True
        Dim X0, Y0, X1, Y1 As Double
        X0 = p(0).X
        Y0 = p(0).Y
        For I = 1 To nP
            X1 = p(I).X
            Y1 = p(I).Y
            S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, X1, Y1)
            X0 = X1
            Y0 = Y1
        Next
        S = S + Mod_Math.AreaUnderLineSegment(X0, Y0, p(0).X, p(0).Y)
        If S >= 0 Then MyOut = True
        Return MyOut
    End Function

    ''' <summary>
    ''' Turns perimeter points into coordinate arrays. Fixed nodes give their own Z. Variable nodes
    ''' give the elevation of stage MyN, limited to the last stage they store. A closed perimeter
    ''' gets its first point repeated at the end. Any error jumps to L0, leaving the arrays as
    ''' filled so far.
    ''' </summary>
    Public Sub PassPerimeter3D_ToPoints(ByRef MyN As Integer, ByRef PER As MOD_Perimeters3D.Perimeter3D,
                                        ByRef NN As List(Of MOD_NodeClass.NODE),
                                        ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR),
                                        ByRef XP() As Double,
                                        ByRef YP() As Double,
                                        ByRef ZP() As Double)
        'GET POINTS FROM PERIMETER (NODES OR VARIABLEs) AND FILL XP,YP,ZP

        On Error GoTo L0

        Dim nP As Integer = PER.PTS.Count - 1
        ' ReDim Preserve keeps earlier contents and resizes to exactly nP + 1 entries, one per
        ' perimeter point.
        ReDim Preserve XP(nP)
        ReDim Preserve YP(nP)
        ReDim Preserve ZP(nP)
        Dim nS As Integer
        For I = 0 To nP
            'Check if nodes or vars
            If PER.IsVAR(I) = False Then
                XP(I) = NN(PER.N1(I)).X
                YP(I) = NN(PER.N1(I)).Y
                ZP(I) = NN(PER.N1(I)).Z
            Else
                ' The stage is capped at the node's last stored elevation. Example: MyN 5 with Z
                ' holding stages 0 to 3 reads stage 3.
                nS = Math.Min(MyN, NV(PER.N1(I)).Z.GetUpperBound(0))
                XP(I) = NV(PER.N1(I)).X
                YP(I) = NV(PER.N1(I)).Y
                ZP(I) = NV(PER.N1(I)).Z(nS)
            End If
        Next

        'Are closed
        If PER.IsOpen = False Then
            ReDim Preserve XP(nP + 1)
            ReDim Preserve YP(nP + 1)
            ReDim Preserve ZP(nP + 1)
            XP(nP + 1) = XP(0)
            YP(nP + 1) = YP(0)
            ZP(nP + 1) = ZP(0)
        End If

L0:
    End Sub

    ''' <summary>
    ''' Returns True only when the 3D frame has been calculated and at least one result display is
    ''' on. That means any of the three ratio flags, or entries 8, 3, 28, 9 or 13 of MyDrawResults.
    ''' </summary>
    Public Function Frame3D_ResultsAreVisible(ByRef MyDrawResults() As Boolean, ByRef Frame3DIsCalculated As Boolean) As Boolean
        Frame3D_ResultsAreVisible = False
        If Frame3DIsCalculated = False Then Exit Function
        If MOD_DrawDeepEX2D.Show_Ratio_Combined Or MOD_DrawDeepEX2D.Show_Ratio_Moment Or MOD_DrawDeepEX2D.Show_Ratio_Shear Then Frame3D_ResultsAreVisible = True
        If MyDrawResults(8) Then Frame3D_ResultsAreVisible = True 'show deformation / settlement
        If MyDrawResults(3) Then Frame3D_ResultsAreVisible = True 'show pressures
        If MyDrawResults(28) Then Frame3D_ResultsAreVisible = True 'sections
        If MyDrawResults(9) Then Frame3D_ResultsAreVisible = True 'drawMfor concrete walls
        If MyDrawResults(13) Then Frame3D_ResultsAreVisible = True 'struts
    End Function

    ''' <summary>
    ''' Fits the plan view to the extent of the perimeters' nodes, or of all nodes when the chosen
    ''' perimeter has no node link. It adds a margin and picks the smaller of the horizontal and
    ''' vertical scales so everything fits. The other axis is then centred on the extent's midpoint.
    ''' </summary>
    Public Sub SetPlan_ZoomReasonableScale(ByRef MyG As MODgraphs.GraphSetting, ByRef PER As List(Of MOD_Perimeters3D.Perimeter3D), ByRef MyWidth As Double, ByRef MyHeight As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim XMIN, YMIN, XMAX, YMAX, MARG, DX, DY As Double
        Dim xc, yc, SCL1, SCL2 As Double
        'Define scale
        Dim I As Integer = Math.Min(1, PER.Count - 1)
        If PER(I).PTS.Count > 0 Then
            ' A negative first node index means the perimeter is not tied to nodes. The bounding
            ' box of every node in P3.NODES is used instead, and with no nodes the extents stay at
            ' zero.
            If PER(I).N1(0) < 0 Then
                'NO PERIMETER
                If P3.NODES.Count > 0 Then
                    XMIN = P3.NODES(0).X
                    XMAX = P3.NODES(0).X
                    YMIN = P3.NODES(0).Y
                    YMAX = P3.NODES(0).Y
                    For Each n In P3.NODES
                        XMIN = Math.Min(XMIN, n.X)
                        XMAX = Math.Max(XMAX, n.X)
                        YMIN = Math.Min(YMIN, n.Y)
                        YMAX = Math.Max(YMAX, n.Y)
                    Next
                End If
                GoTo SetScale
            Else
                XMIN = P3.NODES(PER(I).N1(0)).X
                XMAX = P3.NODES(PER(I).N1(0)).X
                YMIN = P3.NODES(PER(I).N1(0)).Y
                YMAX = P3.NODES(PER(I).N1(0)).Y
            End If
        End If

        If PER.Count > 1 Then
            ' Each perimeter from index 1 on seeds the extents from its first point, and a later
            ' seed overwrites an earlier one. The next loop then grows the box over every point of
            ' those perimeters, so the final box covers all of them. Perimeter 0 is not included.
            For I = 1 To PER.Count - 1
                If PER(I).PTS.Count > 0 Then
                    XMIN = P3.NODES(PER(I).N1(0)).X
                    XMAX = P3.NODES(PER(I).N1(0)).X
                    YMIN = P3.NODES(PER(I).N1(0)).Y
                    YMAX = P3.NODES(PER(I).N1(0)).Y
                End If
            Next

            'Surfaces
            For I = 1 To PER.Count - 1
                For j = 0 To PER(I).PTS.Count - 1
                    XMIN = Math.Min(XMIN, P3.NODES(PER(I).N1(j)).X)
                    XMAX = Math.Max(XMAX, P3.NODES(PER(I).N1(j)).X)
                    YMIN = Math.Min(YMIN, P3.NODES(PER(I).N1(j)).Y)
                    YMAX = Math.Max(YMAX, P3.NODES(PER(I).N1(j)).Y)
                Next
            Next

        End If

SetScale:
        ' A margin of 10 units, or 3 when UnitSystem is above 1, is added on every side.
        MARG = 10.0#
        If P3.GeneralInfo.UnitSystem > 1 Then MARG = 3.0#

        yc = (YMAX + YMIN) / 2
        xc = (XMAX + XMIN) / 2
        XMIN = XMIN - MARG
        XMAX = XMAX + MARG
        YMIN = YMIN - MARG
        YMAX = YMAX + MARG

        ' Pixels per world unit along each axis. Example: width 800, height 600, zero origins,
        ' spans 200 by 100. SCL1 = 4 is below SCL2 = 6, so X fits exactly and the Y window becomes
        ' 600/4 = 150 units centred on yc.
        SCL1 = (MyWidth - MyXo) / (XMAX - XMIN)
        SCL2 = (MyHeight - MyYo) / (YMAX - YMIN)
        If SCL1 <= SCL2 Then
            MyG.ScaleX = SCL1
            MyG.ScaleY = SCL1
            MyG.Xmax = XMAX
            MyG.Xmin = XMIN
            MyG.Ymax = yc + 0.5 * (MyHeight - MyYo) / SCL1
            MyG.Ymin = yc - 0.5 * (MyHeight - MyYo) / SCL1
        Else
            MyG.ScaleX = SCL2
            MyG.ScaleY = SCL2
            MyG.Ymax = YMAX
            MyG.Ymin = YMIN
            MyG.Xmax = xc + 0.5 * (MyWidth - MyXo) / SCL2
            MyG.Xmin = xc - 0.5 * (MyWidth - MyXo) / SCL2
        End If

    End Sub

    ''' <summary>
    ''' Same fitting rule as SetPlan_ZoomReasonableScale, but the extent is a user window of
    ''' ViewWindowX by ViewWindowY centred on (Xc, Yc) instead of node extents.
    ''' </summary>
    Public Sub SetPlan_ZoomReasonableScaleUser(ByRef MyG As MODgraphs.GraphSetting, ByRef ViewWindowX As Double, ByRef ViewWindowY As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef MyWidth As Double, ByRef MyHeight As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef myI As MODprojectInfo.ProjectInformation)
        Dim XMIN As Double = Xc - ViewWindowX / 2, XMAX As Double = Xc + ViewWindowX / 2, YMAX As Double = Yc + ViewWindowY / 2, YMIN As Double = Yc - ViewWindowY / 2
        Dim xll, YLL, SCL1, SCL2 As Double
        Dim MARG = 10.0#
        If myI.UnitSystem > 1 Then MARG = 3.0#

        YLL = (YMAX + YMIN) / 2
        xll = (XMAX + XMIN) / 2
        XMIN = XMIN - MARG
        XMAX = XMAX + MARG
        YMIN = YMIN - MARG
        YMAX = YMAX + MARG

        SCL1 = (MyWidth - MyXo) / (XMAX - XMIN)
        SCL2 = (MyHeight - MyYo) / (YMAX - YMIN)
        If SCL1 <= SCL2 Then
            MyG.ScaleX = SCL1
            MyG.ScaleY = SCL1
            MyG.Xmax = XMAX
            MyG.Xmin = XMIN
            MyG.Ymax = YLL + 0.5 * (MyHeight - MyYo) / SCL1
            MyG.Ymin = YLL - 0.5 * (MyHeight - MyYo) / SCL1
        Else
            MyG.ScaleX = SCL2
            MyG.ScaleY = SCL2
            MyG.Ymax = YMAX
            MyG.Ymin = YMIN
            MyG.Xmax = xll + 0.5 * (MyWidth - MyXo) / SCL2
            MyG.Xmin = xll - 0.5 * (MyWidth - MyXo) / SCL2
        End If
    End Sub

    ''' <summary>
    ''' Writes every 3D list as text. Each section is a header line, then Count − 1 (−1 when empty),
    ''' then one record per item from the item's own writer. StringToStructures3D reads the sections
    ''' back in exactly this order, so adding, removing or moving a section here must be matched
    ''' there.
    ''' </summary>
    Public Function Structures3D_ToString(ByVal DIVS As String, ByRef N3D As List(Of MOD_NodeClass.NODE), ByRef N3D_Var As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP3D As List(Of MOD_WallPerimeters.WallPerimeter), ByRef STR3D As List(Of MOD_Struts3D.Strut3DD), ByRef ANCH3D As List(Of MOD_Anchors3D.Anchor3D), ByRef SLB3D As List(Of MOD_Slabs3D.Slab3D), ByRef WALE3D As List(Of MOD_Wales3D.WaleSegment), ByRef SUR3D As List(Of MOD_Surfaces3D.Surface3D), ByRef PER3D As List(Of MOD_Perimeters3D.Perimeter3D), ByRef MyVER As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String


        Dim MyOut As String
        MyOut = "** 3D NODE DATA **" & vbCrLf
        'NODES
        Dim I, nP As Integer
        Dim MyStr As String
        ' A list that is Nothing makes Count throw, and it is then written as −1, the same as an
        ' empty list.
        Try
            nP = N3D.Count - 1
        Catch ex As Exception
            nP = -1
        End Try
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = D3_NodeToString(N3D(I), DIVS)
                MyOut = MyOut & MyStr
            Next
        End If
        'VARIABLE NODES
        MyOut = MyOut & "** 3D VARIABLE NODE DATA **" & vbCrLf
        Try
            nP = N3D_Var.Count - 1
        Catch ex As Exception
            nP = -1
        End Try
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = D3_NodeVarTostring(N3D_Var(I), DIVS)
                MyOut = MyOut & MyStr
            Next
        End If
        'WALL PERIMETER
        MyOut = MyOut & "** 3D WALL PERIMETER DATA **" & vbCrLf
        nP = WP3D.Count - 1
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                ' Wall perimeter records also receive the file version and the project, which
                ' their writer uses along with the divider.
                MyStr = WP3D(I).ToString(DIVS, MyVER, P3)
                MyOut = MyOut & MyStr
            Next
        End If
        'STRUTS
        MyOut = MyOut & "** 3D STRUT DATA **" & vbCrLf
        Try
            nP = STR3D.Count - 1
        Catch ex As Exception
            nP = -1
        End Try
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = STR3D(I).ToString(DIVS, MyVER)
                MyOut = MyOut & MyStr
            Next
        End If
        'ANCHORS
        MyOut = MyOut & "** 3D ANCHOR DATA **" & vbCrLf
        Try
            nP = ANCH3D.Count - 1
        Catch ex As Exception
            nP = -1
        End Try
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = ANCH3D(I).ToString(DIVS, MyVER)
                MyOut = MyOut & MyStr
            Next
        End If
        'SLABS
        MyOut = MyOut & "** 3D SLAB DATA **" & vbCrLf
        nP = SLB3D.Count - 1
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = D3_Slab3DToString(SLB3D(I), DIVS, MyVER)
                MyOut = MyOut & MyStr
            Next
        Else
            ' An empty slab list is cleared. The output is not affected, since only the −1 count
            ' is written for it.
            SLB3D.Clear()
        End If

        'WALE SEGMENTS
        MyOut = MyOut & "** 3D WALE SEGMENTS DATA **" & vbCrLf
        Try
            nP = WALE3D.Count - 1
        Catch ex As Exception
            nP = -1
        End Try
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = WALE3D(I).ToString(DIVS, MyVER)
                MyOut = MyOut & MyStr
            Next
        End If

        'Surfaces
        MyOut = MyOut & "** 3D SURFACE DATA **" & vbCrLf
        nP = SUR3D.Count - 1
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = SUR3D(I).ToString(DIVS, MyVER)
                MyOut = MyOut & MyStr
            Next
        End If

        'Perimters 3D
        MyOut = MyOut & "** 3D PERIMETER  DATA **" & vbCrLf
        Try
            nP = PER3D.Count - 1
        Catch ex As Exception
            nP = -1
        End Try
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyStr = D3_Perimeter3DToString(PER3D(I), DIVS)
                MyOut = MyOut & MyStr
            Next
        Else
            Try
                ' An empty perimeter list is cleared inside a Try so that a Nothing list does not
                ' raise.
                PER3D.Clear()
            Catch ex As Exception

            End Try
        End If

        Return MyOut

    End Function

    ''' <summary>
    ''' Writes one node record on one line: Name, X, Y, Z, Index and IsSurface, separated by DIVS
    ''' and ended by CRLF. TAG is not written. Numbers are converted by string concatenation, so the
    ''' divider must not appear in the name or in the number text.
    ''' </summary>
    Public Function D3_NodeToString(ByRef N As NODE, ByVal DIVS As String) As String
        Dim MyOut As String = N.Name & DIVS & N.X & DIVS & N.Y & DIVS & N.Z & DIVS & N.Index & DIVS & N.IsSurface & vbCrLf
        Return MyOut
    End Function

    ''' <summary>
    ''' Writes a variable node as a header line (Name, X, Y, upper bound of Z) followed by one line
    ''' per stage elevation. A Nothing Z writes −1 and no elevation lines.
    ''' </summary>
    Public Function D3_NodeVarTostring(ByRef N As NODE_VAR, ByVal DIVS As String) As String

        Dim MyOut As String
        Dim I, nS As Integer
        Try
            nS = N.Z.GetUpperBound(0)
        Catch ex As Exception
            nS = -1
        End Try
        MyOut = N.Name & DIVS & N.X & DIVS & N.Y & DIVS & nS & vbCrLf
        'Z-Values
        If nS >= 0 Then
            For I = 0 To nS
                MyOut = MyOut & N.Z(I) & vbCrLf
            Next
        End If
        Return MyOut

    End Function

    ''' <summary>
    ''' Writes the perimeter name line, the IsOpen line and the Count − 1 line, then one line per
    ''' point: node index, offset and variable flag, separated by DIVS.
    ''' </summary>
    Public Function D3_Perimeter3DToString(ByRef P As MOD_Perimeters3D.Perimeter3D, ByVal DIVS As String) As String

        Dim MyOut As String
        Dim I, nP As Integer
        MyOut = P.Name & vbCrLf
        MyOut = MyOut & P.IsOpen & vbCrLf
        Try
            nP = P.PTS.Count - 1
        Catch ex As Exception
            nP = -1
        End Try
        'POINTS OF PERIMETER (1)N1, (2)off, (3)isvar
        MyOut = MyOut & nP & vbCrLf
        If nP >= 0 Then
            For I = 0 To nP
                MyOut = MyOut & P.N1(I) & DIVS & P.OFF(I) & DIVS & P.IsVAR(I) & vbCrLf
            Next
        End If
        Return MyOut

    End Function

    ''' <summary>
    ''' Writes the slab's properties on two lines, the upper bound of its per-stage active flags,
    ''' and one flag per line. A final Tag line is added only when MyVER is 18.12 or higher. MyOut
    ''' starts as Nothing, which string concatenation treats as empty.
    ''' </summary>
    Public Function D3_Slab3DToString(ByRef S As MOD_Slabs3D.Slab3D, ByRef DIVS As String, ByRef MyVER As Double) As String
        Dim MyOut As String
        MyOut = MyOut & S.Name & DIVS & S.DS_Index & DIVS & S.SL_Index & DIVS & S.PER_Index & DIVS
        MyOut = MyOut & S.ACT_SUR & DIVS & S.Allign & DIVS & S.AutoSupZ & DIVS
        MyOut = MyOut & S.RelateToDS & DIVS & S.SUR_Index & DIVS & S.Type & DIVS & S.UserZ & DIVS & S.Z & DIVS & S.Zoff & vbCrLf
        MyOut = MyOut & S.SP_Index & DIVS & S.UserActive & vbCrLf
        Dim I As Integer
        Dim nS As Integer
        Try
            nS = S.IsActive.GetUpperBound(0)
        Catch ex As Exception
            nS = -1
        End Try
        MyOut = MyOut & nS & vbCrLf
        If nS >= 0 Then
            For I = 0 To nS
                MyOut = MyOut & S.IsActive(I) & vbCrLf
            Next
        End If
        If MyVER >= 18.12 Then MyOut = MyOut & S.Tag & vbCrLf
        Return MyOut
    End Function

    ''' <summary>
    ''' Reads back the layout written by Structures3D_ToString. The shared cursor n moves past each
    ''' header and count line, and each item's reader advances n past its own record. For each
    ''' section the target list is cleared, then Count − 1 + 1 items are created and filled in
    ''' order. NODE.CounterNextTag is set to −1 before any nodes are created.
    ''' </summary>
    Public Sub StringToStructures3D(ByRef e As String, ByRef n As Integer, ByVal DIVS As String, ByVal MyVER As Double, ByRef N3D As List(Of MOD_NodeClass.NODE), ByRef N3D_Var As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP3D As List(Of MOD_WallPerimeters.WallPerimeter), ByRef STR3D As List(Of MOD_Struts3D.Strut3DD), ByRef ANCH3D As List(Of MOD_Anchors3D.Anchor3D), ByRef SLB3D As List(Of MOD_Slabs3D.Slab3D), ByRef WALE3D As List(Of MOD_Wales3D.WaleSegment), ByRef SUR3D As List(Of MOD_Surfaces3D.Surface3D), ByRef PER3D As List(Of MOD_Perimeters3D.Perimeter3D), ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'READ 3D DATA
        Dim I, nP As Integer
        Dim MyStr As String
        Dim n1 As Integer
        Dim IS3D As Boolean

        MOD_NodeClass.NODE.CounterNextTag = -1

        'NODES
        n1 = e.IndexOf(vbCrLf, n)
        ' A header line is skipped by cutting up to the next CRLF and moving n past the text plus
        ' the two CRLF characters.
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        ' The count line converts implicitly from string to Integer. It holds Count − 1, so −1
        ' means the section is empty and creates no items.
        nP = MyStr
        n = n + MyStr.Length + 2
        ' Nodes get a brand-new list assigned through the ByRef parameter, while the other
        ' sections clear and refill the caller's existing list.
        N3D = New List(Of NODE)
        If nP >= 0 Then
            For I = 0 To nP
                N3D.Add(New NODE(True))
                Call D3_StringToNode(e, n, N3D(I), DIVS)
            Next
        End If
        'VARIABLE NODES
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        N3D_Var.Clear()
        If nP >= 0 Then
            For I = 0 To nP
                N3D_Var.Add(New NODE_VAR(True))
                Call D3_StringToNodeVar(e, n, N3D_Var(I), DIVS)
            Next
        End If

        ' For files of version 8.071 or older, the first four variable nodes are moved to the
        ' corners of a ±400 square. The Try skips this when there are fewer than four.
        If MyVER <= 8.071 Then
            Try
                N3D_Var(0).X = -400.0#
                N3D_Var(0).Y = -400.0#
                N3D_Var(1).X = -400.0#
                N3D_Var(1).Y = 400.0#
                N3D_Var(2).X = 400.0#
                N3D_Var(2).Y = 400.0#
                N3D_Var(3).X = 400.0#
                N3D_Var(3).Y = -400.0#
            Catch ex As Exception

            End Try
        End If

        'WALL PERIMETER

        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        WP3D.Clear()
        ' The wall-perimeter counter is reset to 0 and then set to the number read, so the next
        ' new perimeter continues the numbering after the loaded ones.
        P3.CounterNextWallPerimeter = 0
        If nP >= 0 Then
            For I = 0 To nP
                ' Each wall perimeter is created empty and then filled by its own reader, which
                ' moves the shared cursor past its record.
                WP3D.Add(New MOD_WallPerimeters.WallPerimeter(False, Nothing))
                Call WP3D(I).StringToWallPerimeter(e, n, DIVS, MyVER, P3)
            Next
            P3.CounterNextWallPerimeter = nP + 1
        End If

        'STRUTS
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        STR3D.Clear()
        If nP >= 0 Then
            For I = 0 To nP
                STR3D.Add(New MOD_Struts3D.Strut3DD)
                STR3D(I).FromString(e, n, DIVS, MyVER)
            Next
        End If


        'ANCHORS
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        ANCH3D.Clear()
        If nP >= 0 Then
            For I = 0 To nP
                ANCH3D.Add(New MOD_Anchors3D.Anchor3D(False, P3))
                ANCH3D(I).FromString(e, n, DIVS, MyVER)
            Next
        End If

        'SLABS
        'ADD Slabs
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        SLB3D.Clear()

        If nP >= 0 Then
            For I = 0 To nP
                SLB3D.Add(New MOD_Slabs3D.Slab3D(False, P3))
                Call SLB3D(I).StringToSlab3D(e, n, DIVS, MyVER)
            Next
        End If


        'WALE SEGMENTS
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        WALE3D.Clear()
        If nP >= 0 Then
            For I = 0 To nP
                WALE3D.Add(New MOD_Wales3D.WaleSegment(False, Nothing))
                Call WALE3D(I).FromString(e, n, DIVS, MyVER, P3)
            Next
        End If

        'Surfaces
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        SUR3D.Clear()
        If nP >= 0 Then
            For I = 0 To nP
                ' Each surface is read completely before it is added, so a read failure does not
                ' leave a half-filled surface in the list.
                Dim ITEM As New MOD_Surfaces3D.Surface3D
                Call ITEM.StringToSurface3D(e, n, DIVS, MyVER)
                SUR3D.Add(ITEM)
            Next
        End If

        'Perimeters 3D
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        n = n + MyStr.Length + 2
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        PER3D.Clear()
        If nP >= 0 Then
            For I = 0 To nP
                PER3D.Add(New MOD_Perimeters3D.Perimeter3D(True))
                Call D3_StringToPerimeter3D(e, n, PER3D(I), DIVS, MyVER)
            Next
        Else
            Try
                PER3D.Clear()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Parses one node record written by D3_NodeToString: five fields ended by DIVS, then IsSurface
    ''' ended by CRLF. After each field n moves by its length plus 1, so the divider must be a
    ''' single character. Text converts implicitly to numbers and Boolean, and TAG is not read.
    ''' </summary>
    Public Sub D3_StringToNode(ByRef e As String, ByRef n As Integer, ByRef P As NODE, ByRef DIVS As String)

        Dim n1, n2, nN As Integer
        Dim MyStr As String

        'READ 3D DATA
        '1. Name
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.Name = MyStr
        n = n + MyStr.Length + 1
        '.X
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.X = MyStr
        n = n + MyStr.Length + 1
        '.Y
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.Y = MyStr
        n = n + MyStr.Length + 1
        '.Z
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.Z = MyStr
        n = n + MyStr.Length + 1
        '.Index
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.Index = MyStr
        n = n + MyStr.Length + 1
        '.IsSurface
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        P.IsSurface = MyStr
        n = n + MyStr.Length + 2

    End Sub

    ''' <summary>
    ''' Parses a variable node: a header line with name, X, Y and the upper bound of Z, then one
    ''' elevation per line. A negative bound gives Z a single element rather than leaving it
    ''' Nothing.
    ''' </summary>
    Public Sub D3_StringToNodeVar(ByRef e As String, ByRef n As Integer, ByRef P As NODE_VAR, ByRef DIVS As String)

        Dim n1, n2, nN As Integer
        Dim MyStr As String

        'READ 3D DATA
        '1. Name
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.Name = MyStr
        n = n + MyStr.Length + 1
        '.X
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.X = MyStr
        n = n + MyStr.Length + 1
        '.Y
        n1 = e.IndexOf(DIVS, n)
        MyStr = e.Substring(n, n1 - n)
        P.Y = MyStr
        n = n + MyStr.Length + 1
        'Z values numbers
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        Dim nS As Integer = MyStr
        n = n + MyStr.Length + 2

        If nS >= 0 Then
            ReDim P.Z(nS)
            For I = 0 To nS
                n1 = e.IndexOf(vbCrLf, n)
                MyStr = e.Substring(n, n1 - n)
                P.Z(I) = MyStr
                n = n + MyStr.Length + 2
            Next
        Else
            ReDim P.Z(0)
        End If

    End Sub

    ''' <summary>
    ''' Parses a perimeter: name line, IsOpen line and count line, then per point the node index,
    ''' offset and variable flag. Files older than version 8.066 have no IsOpen line, so P.IsOpen
    ''' keeps its current value. The point list is cleared, then RedimPreservePointList runs before
    ''' PTS(0..nP) are assigned.
    ''' </summary>
    Public Sub D3_StringToPerimeter3D(ByRef e As String, ByRef n As Integer, ByRef P As MOD_Perimeters3D.Perimeter3D, ByRef DIVS As String, MyVER As Double)

        Dim n1, n2, nP As Integer
        Dim MyStr As String

        'READ 3D DATA
        '1. Name
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        P.Name = MyStr
        n = n + MyStr.Length + 2
        '2. IsOpen
        If MyVER >= 8.066 Then
            n1 = e.IndexOf(vbCrLf, n)
            MyStr = e.Substring(n, n1 - n)
            P.IsOpen = MyStr
            n = n + MyStr.Length + 2
        End If
        n1 = e.IndexOf(vbCrLf, n)
        MyStr = e.Substring(n, n1 - n)
        nP = MyStr
        n = n + MyStr.Length + 2
        P.PTS.Clear()

        If nP >= 0 Then
            P.RedimPreservePointList(nP)
            For I = 0 To nP
                n1 = e.IndexOf(DIVS, n)
                MyStr = e.Substring(n, n1 - n)
                P.PTS(I).N1 = MyStr
                n = n + MyStr.Length + 1
                n1 = e.IndexOf(DIVS, n)
                MyStr = e.Substring(n, n1 - n)
                P.PTS(I).OFF = MyStr
                n = n + MyStr.Length + 1
                n1 = e.IndexOf(vbCrLf, n)
                MyStr = e.Substring(n, n1 - n)
                P.PTS(I).IsVAR = MyStr
                n = n + MyStr.Length + 2
            Next
        End If

    End Sub

    ''' <summary>
    ''' Copies X, Y and Z into N2, and also the name unless it is Nothing. N2 is created when it is
    ''' Nothing. Tag, Index and IsSurface are not copied.
    ''' </summary>
    Public Sub Copy_Node3D(ByRef N1 As NODE, ByRef N2 As NODE)

        Dim I As Integer
        If N2 Is Nothing Then
            N2 = New NODE(False)
        End If
        N2.X = N1.X
        N2.Y = N1.Y
        N2.Z = N1.Z
        If N1.Name IsNot Nothing Then N2.Name = N1.Name

    End Sub

    ''' <summary>
    ''' Removes entry n from a node array by copying each later node's coordinates and name one slot
    ''' down, then shrinking the array by one. Each remaining slot keeps its own object and takes
    ''' its successor's values. A one-element array becomes Nothing. Exceptions are swallowed.
    ''' </summary>
    Public Sub Delete_Nodes3d(ByRef NN() As NODE, ByRef n As Integer)

        Try
            'Preliminary required
            Dim nP As Integer = NN.GetUpperBound(0)
            Dim I As Integer
            If nP >= 0 Then
                If n >= 0 Then
                    If nP = 0 Then
                        NN = Nothing
                    Else
                        If n = nP Then
                            ReDim Preserve NN(nP - 1)
                        Else
                            For I = n To nP - 1
                                Call Copy_Node3D(NN(I + 1), NN(I))
                            Next
                            ReDim Preserve NN(nP - 1)
                        End If

                    End If
                End If
            End If
        Catch e As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies name, X, Y and every stage elevation into N2, resizing N2.Z to match. When N1.Z is
    ''' Nothing, reading its bound throws and N2.Z is set to Nothing.
    ''' </summary>
    Public Sub Copy_NodeVar3D(ByRef N1 As NODE_VAR, ByRef N2 As NODE_VAR)
        N2.Name = N1.Name
        N2.X = N1.X
        N2.Y = N1.Y
        Try
            Dim nz As Integer = N1.Z.GetUpperBound(0)
            ReDim Preserve N2.Z(nz)
            For I = 0 To nz
                N2.Z(I) = N1.Z(I)
            Next
        Catch ex As Exception
            N2.Z = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes the variable node at index n. An invalid index or Nothing list is ignored.
    ''' </summary>
    Public Sub Delete_NodesVar3d(ByRef NN As List(Of NODE_VAR), ByRef n As Integer)
        Try
            NN.RemoveAt(n)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Starts from the project's own maximum stage count. When requested, it raises that to the
    ''' largest stage count of any 2D design section. If reading the design sections fails, the
    ''' value found so far is kept.
    ''' </summary>
    Public Function GEN3D_MaxNoOfStages(ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef Include2Ddesignsections As Boolean = False) As Integer
        Dim I As Integer, nP As Integer
        GEN3D_MaxNoOfStages = P3.MaxNumberOfStages()
        If Include2Ddesignsections Then
            Try
                nP = P3.DesignSections.GetUpperBound(0)
                For I = 0 To nP
                    GEN3D_MaxNoOfStages = Math.Max(GEN3D_MaxNoOfStages, P3.DesignSections(I).GetNumberOfStages())
                Next
            Catch ex As Exception
            End Try
        End If
        Return GEN3D_MaxNoOfStages
    End Function


    ''' <summary>
    ''' Refreshes the tree from the shared Project3D and ignores any exception.
    ''' </summary>
    Public Sub Update_TreeALL_3D(ByRef TR As TreeView, UpdateALL As Boolean, updateItem1 As Integer, ByRef ExpandItem1 As Boolean)
        Try
            Update_GenTree_3D(TR, UpdateALL, updateItem1, ExpandItem1, MOD_3D_Project.Project3D)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the children of the fixed branches under TR.Nodes(0): 0 nodes, 1 variable nodes, 2
    ''' perimeters, 3 surfaces, 4 wall perimeters, 5 wales, 6 anchors, 7 struts, 8 slabs, 9 utility
    ''' networks, 10 basement walls, 11 water, 12 support groups, 13 soil zones, 14 extruded
    ''' volumes, 15 loads. A branch is rebuilt when UpdateALL is set or UpdateItem1 names it. Point
    ''' load groups sit under 15.1 and use UpdateItem1 16.
    ''' </summary>
    Public Sub Update_GenTree_3D(ByRef TR As TreeView, UpdateALL As Boolean, UpdateItem1 As Integer, ExpandItem1 As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim ii As Integer, n As Integer, nP As Integer, I2 As Integer, I As Integer
        Dim MyStr As String
        Try
            If UpdateALL = True Or UpdateItem1 = 0 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(0).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.NODES.Count - 1
                    For I = 0 To nP
                        ' Labels are "index: name", for example "3: N3". Child icons copy the
                        ' parent branch's image.
                        MyStr = I & ": " & P3.NODES(I).Name
                        TR.Nodes(I2).Nodes(0).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(0).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(0).ImageIndex
                        TR.Nodes(I2).Nodes(0).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(0).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            I2 = 0 'NEW 3D ITEM
            If UpdateALL = True Or UpdateItem1 = 1 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(1).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.NODES_VAR.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.NODES_VAR(I).Name
                        TR.Nodes(I2).Nodes(1).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(1).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(1).ImageIndex
                        TR.Nodes(I2).Nodes(1).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(1).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 2 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(2).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.Perimeters3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.Perimeters3D(I).Name
                        TR.Nodes(I2).Nodes(2).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(2).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(2).ImageIndex
                        TR.Nodes(I2).Nodes(2).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(2).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 3 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(3).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.Surfaces3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.Surfaces3D(I).Name
                        TR.Nodes(I2).Nodes(3).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(3).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(3).ImageIndex
                        TR.Nodes(I2).Nodes(3).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(3).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 4 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(4).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    nP = P3.WallPerimeters.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.WallPerimeters(I).Name
                        TR.Nodes(I2).Nodes(4).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(4).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(4).ImageIndex
                        TR.Nodes(I2).Nodes(4).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(4).ImageIndex
                        'segments
                        n = P3.WallPerimeters(I).SEGS.Count - 1
                        TR.Nodes(I2).Nodes(4).Nodes(I).Nodes.Clear()
                        For ii = 0 To n
                            MyStr = ii & ": " & P3.WallPerimeters(I).SEGS(ii).Name & " - " & P3.NODES(P3.WallPerimeters(I).SEGS(ii).N1).Name & ", " & P3.NODES(P3.WallPerimeters(I).SEGS(ii).N2).Name
                            TR.Nodes(I2).Nodes(4).Nodes(I).Nodes.Add(MyStr)
                            TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).ImageIndex = 20
                            TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).SelectedImageIndex = 20
                            'Add Bracing levels
                            MyStr = "Bracing levels"
                            TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes.Add(MyStr)
                            If P3.WallPerimeters(I).SEGS(ii).BracingLines.Count > 0 Then
                                For j = 0 To P3.WallPerimeters(I).SEGS(ii).BracingLines.Count - 1
                                    MyStr = P3.WallPerimeters(I).SEGS(ii).BracingLines(j).Name
                                    TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes(0).Nodes.Add(MyStr)
                                Next
                            End If

                            MyStr = "Wall elements"
                            TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes.Add(MyStr)
                            TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes(1).ImageIndex = 20
                            TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes(1).SelectedImageIndex = 20
                            'Add Wall Elements
                            If P3.WallPerimeters(I).SEGS(ii).SEGS.Count > 0 Then
                                For j = 0 To P3.WallPerimeters(I).SEGS(ii).SEGS.Count - 1
                                    ' Wall element labels include the element's top elevation
                                    ' rounded to three decimals, and every element row uses image
                                    ' index 20.
                                    MyStr = P3.WallPerimeters(I).SEGS(ii).SEGS(j).Name & " (Top. " & Math.Round(P3.WallPerimeters(I).SEGS(ii).SEGS(j).Top, 3) & ")"
                                    TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes(1).Nodes.Add(MyStr)
                                    TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes(1).Nodes(j).ImageIndex = 20
                                    TR.Nodes(I2).Nodes(4).Nodes(I).Nodes(ii).Nodes(1).Nodes(j).SelectedImageIndex = 20
                                Next
                            End If
                        Next
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 5 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(5).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.WaleSegments.Count - 1
                    For I = 0 To nP
                        ' Wale labels show the names of both end nodes, looked up in P3.NODES.
                        MyStr = I & ": " & P3.WaleSegments(I).Name & " - " & P3.NODES(P3.WaleSegments(I).N1).Name & ", " & P3.NODES(P3.WaleSegments(I).N2).Name
                        TR.Nodes(I2).Nodes(5).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(5).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(5).ImageIndex
                        TR.Nodes(I2).Nodes(5).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(5).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 6 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(6).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.Anchors3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.Anchors3D(I).Name
                        TR.Nodes(I2).Nodes(6).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(6).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(6).ImageIndex
                        TR.Nodes(I2).Nodes(6).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(6).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 7 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(7).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.Struts3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.Struts3D(I).Name
                        TR.Nodes(I2).Nodes(7).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(7).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(7).ImageIndex
                        TR.Nodes(I2).Nodes(7).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(7).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 8 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(8).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    ' An empty slab list jumps to L0, past the loop, leaving the branch cleared.
                    If P3.Slabs3D.Count = 0 Then GoTo L0
                    nP = P3.Slabs3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.Slabs3D(I).Name
                        TR.Nodes(I2).Nodes(8).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(8).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(8).ImageIndex
                        TR.Nodes(I2).Nodes(8).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(8).ImageIndex
                    Next
                Catch ex As Exception
                End Try
L0:
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 9 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(9).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    ' Utility networks build a nested tree: network > "Segments" > segment >
                    ' "Sequencing Items" (child 0) and "Bolts" (child 1). I, IS1 and ii are
                    ' hand-kept positions, because the loops use For Each.
                    If P3.UtilityNetworks Is Nothing = False Then
                        I = -1
                        For Each U In P3.UtilityNetworks
                            I += 1
                            MyStr = I & ": " & U.NAME
                            TR.Nodes(I2).Nodes(9).Nodes.Add(MyStr)
                            TR.Nodes(I2).Nodes(9).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                            TR.Nodes(I2).Nodes(9).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex

                            'Draw Sequencing
                            'Locate Item segments
                            MyStr = "Segments"
                            Dim IS1 = -1
                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes.Add(MyStr)
                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).ImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).SelectedImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                            For Each [IS] In U.Items
                                IS1 += 1
                                MyStr = IS1 & ": " & [IS].NAME
                                TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes.Add(MyStr)
                                TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).ImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).SelectedImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                'SEQUENCER nodes
                                MyStr = "Sequencing Items"
                                TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes.Add(MyStr)
                                ii = -1
                                ' The loop stops at Count − 2, so the last calculation item of
                                ' each segment is not listed.
                                For j = 0 To [IS].CalcItems.Count - 2
                                    Dim CItem As MOD_UtilityLines.ItemLinePoint = [IS].CalcItems(j)
                                    ii += 1
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes.Add(ii & ": " & CItem.Name)
                                    ' Tree node tags carry the calculation item's TAG, and cut and
                                    ' lining children carry their own TAGs, linking each row to
                                    ' its data item.
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Tag = CItem.TAG
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).ImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).SelectedImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                    ' nHS counts the children added under the current item, so
                                    ' each Tag or icon assignment reaches the row just added.
                                    ' Sections of type 0 or 1 add one row per cut and then a
                                    ' lining row. Type 3 adds a soil-area row, and other types add
                                    ' nothing.
                                    Dim nHS As Integer = 0

                                    'Holes in segment
                                    For Each HS As MOD_Tunnels.SectionForExtraction In CItem.Sections
                                        If HS.Type = 0 Or HS.Type = 1 Then
                                            For III = 0 To HS.Cuts.Count - 1
                                                TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes.Add("Cut-" & III)
                                                TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes(nHS).Tag = HS.Cuts(III).TAG
                                                nHS += 1
                                            Next
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes.Add("Lining-" & nHS)
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes(nHS).Tag = HS.outer.TAG
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes(nHS).ImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes(nHS).SelectedImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                            nHS += 1
                                        ElseIf HS.Type = 3 Then
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes.Add("Soil Area -" & nHS)
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes(nHS).Tag = HS.outer.TAG
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes(nHS).ImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                            TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(0).Nodes(ii).Nodes(nHS).SelectedImageIndex = TR.Nodes(I2).Nodes(9).ImageIndex
                                            nHS += 1
                                        End If
                                    Next
                                Next

                                MyStr = "Bolts"
                                TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes.Add(MyStr)
                                ' Bolt labels are numbered from 1 while the row index is ii − 1.
                                ' Their icon is borrowed from the anchors branch.
                                ii = 0
                                For Each B In [IS].Bolts
                                    ii += 1
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(1).Nodes.Add(ii & ": " & B.Name)
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(1).Nodes(ii - 1).Tag = B.Tag
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(1).Nodes(ii - 1).ImageIndex = TR.Nodes(I2).Nodes(6).ImageIndex
                                    TR.Nodes(I2).Nodes(9).Nodes(I).Nodes(0).Nodes(IS1).Nodes(1).Nodes(ii - 1).SelectedImageIndex = TR.Nodes(I2).Nodes(6).ImageIndex
                                Next
                            Next
                        Next
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 10 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(10).Nodes.Clear()
                    TR.Nodes(I2).Nodes(10).Text = "Basement walls"
                Catch ex As Exception
                End Try
                Try
                    ' A Nothing basement-wall list jumps to L1, leaving the renamed branch empty.
                    If P3.BasementWalls Is Nothing Then GoTo L1
                    I = -1
                    For Each bw In P3.BasementWalls
                        I += 1
                        MyStr = I & ": " & P3.BasementWalls(I).NAME & ", EL. " & Math.Round(P3.BasementWalls(I).ZTOP, 3) & " to " & Math.Round(P3.BasementWalls(I).ZBASE, 3)
                        TR.Nodes(I2).Nodes(10).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(10).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(10).ImageIndex
                        TR.Nodes(I2).Nodes(10).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(10).ImageIndex
                    Next
L1:
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 11 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(11).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.Water3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.Water3D(I).Name
                        TR.Nodes(I2).Nodes(11).Nodes.Add(MyStr)
                        ' Water items use the surfaces branch icon (branch 3) instead of their own
                        ' branch's icon.
                        TR.Nodes(I2).Nodes(11).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(3).ImageIndex
                        TR.Nodes(I2).Nodes(11).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(3).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try


        Try
            If UpdateALL = True Or UpdateItem1 = 12 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(12).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.SupportElementGroups.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.SupportElementGroups(I).Name
                        TR.Nodes(I2).Nodes(12).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(12).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(12).ImageIndex
                        TR.Nodes(I2).Nodes(12).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(12).ImageIndex
                        For Each S In P3.SupportElementGroups(I).Items
                            TR.Nodes(I2).Nodes(12).Nodes(I).Nodes.Add(S.Name)
                            Dim [IS] = TR.Nodes(I2).Nodes(12).Nodes(I).Nodes.Count - 1
                            Dim ImI As Integer = TR.Nodes(I2).Nodes(12).ImageIndex
                            'Steel Plates
                            Select Case S.Type
                                Case Is = Mod_SupportElement.enumSupportElementType.STEELPLATE
                                    ImI = TR.Nodes(I2).Nodes(12).ImageIndex
                                Case Is = Mod_SupportElement.enumSupportElementType.ANCHOR
                                    ImI = TR.Nodes(I2).Nodes(6).ImageIndex  'Anchor
                                Case Is = Mod_SupportElement.enumSupportElementType.STRUT
                                    ImI = TR.Nodes(I2).Nodes(7).ImageIndex  'Struts
                                Case Is = 0
                                    ImI = TR.Nodes(I2).Nodes(6).ImageIndex  'Anchor
                                Case Is = 3
                                    ImI = TR.Nodes(I2).Nodes(6).ImageIndex  'Anchor
                            End Select
                            TR.Nodes(I2).Nodes(12).Nodes(I).Nodes([IS]).ImageIndex = ImI
                            TR.Nodes(I2).Nodes(12).Nodes(I).Nodes([IS]).SelectedImageIndex = ImI
                        Next
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 13 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(13).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.SoilZones3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.SoilZones3D(I).Name
                        TR.Nodes(I2).Nodes(13).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(13).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(13).ImageIndex
                        TR.Nodes(I2).Nodes(13).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(13).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try


        Try
            If UpdateALL = True Or UpdateItem1 = 14 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(14).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.ExtrudedVolumes.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.ExtrudedVolumes(I).Name
                        TR.Nodes(I2).Nodes(14).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(14).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(14).ImageIndex
                        TR.Nodes(I2).Nodes(14).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(14).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 15 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    ' Linear loads and point load groups both live under branch 15, in
                    ' sub-branches 0 and 1.
                    TR.Nodes(I2).Nodes(15).Nodes(0).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.LinearLoads3D.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.LinearLoads3D(I).Name
                        TR.Nodes(I2).Nodes(15).Nodes(0).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(15).Nodes(0).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(15).Nodes(0).ImageIndex
                        TR.Nodes(I2).Nodes(15).Nodes(0).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(15).Nodes(0).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        Try
            If UpdateALL = True Or UpdateItem1 = 16 Then
                I2 = 0 'NEW 3D ITEM
                'Update Nodes
                Try
                    TR.Nodes(I2).Nodes(15).Nodes(1).Nodes.Clear()
                Catch ex As Exception
                End Try
                Try
                    nP = P3.PointLoadGroups.Count - 1
                    For I = 0 To nP
                        MyStr = I & ": " & P3.PointLoadGroups(I).Name
                        TR.Nodes(I2).Nodes(15).Nodes(1).Nodes.Add(MyStr)
                        TR.Nodes(I2).Nodes(15).Nodes(1).Nodes(I).ImageIndex = TR.Nodes(I2).Nodes(15).Nodes(1).ImageIndex
                        TR.Nodes(I2).Nodes(15).Nodes(1).Nodes(I).SelectedImageIndex = TR.Nodes(I2).Nodes(15).Nodes(1).ImageIndex
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Applies the length conversion to every node in the list. A list that is Nothing is left
    ''' alone.
    ''' </summary>
    Sub NodeList_ModifyUnits(ByRef N As List(Of NODE), ByRef U As UnitConversion, ByRef DoRound As Boolean)
        If N Is Nothing Then Exit Sub
        For Each Ni In N
            Node_ModifyUnits(Ni, U, DoRound)
        Next
    End Sub
    ''' <summary>
    ''' Multiplies X, Y and Z by the length factor U.L and, when asked, rounds to U.rL decimals.
    ''' Example: 10 with U.L 0.3048 and rL 3 becomes 3.048.
    ''' </summary>
    Sub Node_ModifyUnits(ByRef N As NODE, ByRef U As UnitConversion, ByRef DoRound As Boolean)
        N.X *= U.L
        N.Y *= U.L
        N.Z *= U.L
        If DoRound Then
            N.X = Math.Round(N.X, U.rL)
            N.Y = Math.Round(N.Y, U.rL)
            N.Z = Math.Round(N.Z, U.rL)
        End If
    End Sub
    ''' <summary>
    ''' Same conversion for a variable node, applied to X, Y and every stage elevation. A Nothing Z
    ''' array is skipped in both the scaling and the rounding.
    ''' </summary>
    Sub NodeVAR_ModifyUnits(ByRef N As NODE_VAR, ByRef U As UnitConversion, ByRef DoRound As Boolean)
        Dim I As Integer, n1, n2 As Integer
        N.X *= U.L
        N.Y *= U.L
        If N.Z IsNot Nothing Then
            n1 = N.Z.GetUpperBound(0)
            For I = 0 To n1
                N.Z(I) *= U.L
            Next
        End If
        If DoRound Then
            N.X = Math.Round(N.X, U.rL)
            N.Y = Math.Round(N.Y, U.rL)
            If N.Z IsNot Nothing Then
                n1 = N.Z.GetUpperBound(0)
                For I = 0 To n1
                    N.Z(I) = Math.Round(N.Z(I), U.rL)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A plan point whose elevation changes by stage, where Z(i) is the elevation at stage i.
    ''' Perimeters refer to these nodes by TAG or by list index. Tags come from a shared counter, so
    ''' they stay distinct within a run until the counter is reset.
    ''' </summary>
    Public Class NODE_VAR
        Public Name As String
        Public TAG As String
        Public X As Double
        Public Y As Double
        Public Z() As Double
        ''' <summary>
        ''' Shared by all instances and incremented before use: after a counter of 0 the next tag is
        ''' "NV_1". StringToStructures3D resets only the NODE counter, not this one.
        ''' </summary>
        Public Shared CounterNextTag As Integer
        Public Sub New(SetTag As Boolean)
            If SetTag Then TAG = SetNextTag()
        End Sub
        ''' <summary>
        ''' Copies name, coordinates and elevations through Array_Copy. The clone gets the
        ''' original's TAG only when OptCopyTag is True; otherwise it has no tag, because it is
        ''' built with SetTag False.
        ''' </summary>
        Public Function Clone(OptCopyTag As Boolean) As NODE_VAR
            'Clone(true) --> copies tag also
            Dim ENEW As New NODE_VAR(False)
            ENEW.Name = Name
            ENEW.X = X
            ENEW.Y = Y
            Mod_Math.Array_Copy(Z, ENEW.Z)
            If OptCopyTag Then ENEW.TAG = TAG

            Return ENEW
        End Function
        ''' <summary>
        ''' The counter is incremented before the tag is built. Example: a counter of 4 yields
        ''' "NV_5".
        ''' </summary>
        Public Shared Function SetNextTag() As String
            CounterNextTag += 1
            Return "NV_" & CounterNextTag

        End Function
        ''' <summary>
        ''' Linear search that returns the index of the first node with a matching TAG. It returns
        ''' −1 for a Nothing or empty list, or when no node matches.
        ''' </summary>
        Public Shared Function ReturnNodeIndexFromTag(ByRef NN As List(Of NODE_VAR), ByRef TAG_TO_MATCH As String) As Integer
            ReturnNodeIndexFromTag = -1
            If NN Is Nothing Then Exit Function
            If (NN.Count = 0) Then Exit Function
            Dim i As Integer
            For i = 0 To NN.Count - 1
                If (NN(i).TAG = TAG_TO_MATCH) Then
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns "" for a Nothing or empty list or an index outside 0..Count − 1. Otherwise it
        ''' returns that node's TAG.
        ''' </summary>
        Public Shared Function ReturnNodeTagFromIndex(ByRef NN As List(Of NODE_VAR), ByRef i As Integer) As String
            If NN Is Nothing Then Return ""
            If (NN.Count = 0) Then Return ""
            If (i < 0) Then Return ""
            If (i > NN.Count - 1) Then Return ""
            Return NN(i).TAG
        End Function
        ''' <summary>
        ''' Finds the bounding box of X, Y and of every stored stage elevation. With OptResetVals
        ''' False, the incoming bounds are extended rather than replaced. Z bounds are tracked only
        ''' when the first node has a Z array, and an empty list returns without changing anything.
        ''' </summary>
        Public Shared Sub FindMaxMinXY(ByRef L As List(Of NODE_VAR), ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zMIN As Double, ByRef Zmax As Double, Optional OptResetVals As Boolean = True)
            If L.Count = 0 Then Exit Sub
            If OptResetVals Then
                xmin = L(0).X
                xmax = xmin
                ymin = L(0).Y
                ymax = ymin
                If L(0).Z IsNot Nothing Then
                    zMIN = Mod_Math.Array_FindMin(L(0).Z)
                    Zmax = zMIN
                End If
            End If
            For i = 0 To L.Count - 1
                xmin = Math.Min(L(i).X, xmin)
                xmax = Math.Max(xmax, L(i).X)
                ymin = Math.Min(L(i).Y, ymin)
                ymax = Math.Max(L(i).Y, ymax)
                If L(0).Z IsNot Nothing Then
                    zMIN = Math.Min(Mod_Math.Array_FindMin(L(i).Z), zMIN)
                    Zmax = Math.Max(Mod_Math.Array_FindMax(L(i).Z), Zmax)
                End If

            Next
        End Sub

        ''' <summary>
        ''' Deep copy of the list with tags kept, so references by TAG still resolve in the copy.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of NODE_VAR)) As List(Of NODE_VAR)

            Dim LOut As New List(Of NODE_VAR)
            For Each N In L
                LOut.Add(N.Clone(True))
            Next
            Return LOut
        End Function


        ''' <summary>
        ''' Returns the first node object with a matching TAG, or Nothing if none matches.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef NN As List(Of NODE_VAR), ByRef TAG_TO_MATCH As String) As NODE_VAR
            If NN Is Nothing Then Return Nothing
            If (NN.Count = 0) Then Return Nothing
            Dim i As Integer
            For i = 0 To NN.Count - 1
                If NN(i).TAG = TAG_TO_MATCH Then
                    Return NN(i)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Removes stage MyN from every node's elevation array, so all nodes keep the same stage
        ''' numbering.
        ''' </summary>
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of NODE_VAR))
            For Each N In L
                N.DeleteStage(MyN)
            Next
        End Sub
        Public Sub DeleteStage(ByRef MyN As Integer)
            Call Mod_Math.Array_RemoveItem(Z, MyN)
        End Sub

    End Class


    ''' <summary>
    ''' Samples points from N1 to N2 every DL of plan distance, interpolating X, Y and Z linearly.
    ''' Both end nodes are included. Example: plan length 10 and DL 3 give points at 0, 3, 6, 9 and
    ''' 10. When DL is at least the length, only the two ends are returned.
    ''' </summary>
    Public Function GenerateSettlementPointsAlongLinePlan(ByRef N1 As NODE, ByRef N2 As NODE, ByRef DL As Double) As List(Of MOD_SettlementSegment.SettlementPoint)


        Dim L As Double = Mod_Math.Node_DistancePlan(N1, N2)
        Dim Lout As New List(Of MOD_SettlementSegment.SettlementPoint)
        'N1
        Lout.Add(New MOD_SettlementSegment.SettlementPoint With {.x = N1.X, .y = N1.Y, .z = N1.Z})
        Dim I As Double = DL
        ' The test is I < L, so a sample landing exactly on the length is left out and N2, added
        ' after the loop, is not duplicated.
        Do While I < L
            Dim XX As Double = N1.X + (I / L) * (N2.X - N1.X)
            Dim yy As Double = N1.Y + (I / L) * (N2.Y - N1.Y)
            Dim zz As Double = N1.Z + (I / L) * (N2.Z - N1.Z)
            Lout.Add(New MOD_SettlementSegment.SettlementPoint With {.x = XX, .y = yy, .z = zz})
            I += DL
        Loop
        Lout.Add(New MOD_SettlementSegment.SettlementPoint With {.x = N2.X, .y = N2.Y, .z = N2.Z})
        Return Lout

    End Function

End Module
End Namespace
