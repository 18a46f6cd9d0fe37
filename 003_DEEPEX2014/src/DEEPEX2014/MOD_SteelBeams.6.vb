' Renders steel member cross-sections in screen pixels and converts beam load and check records
' between unit systems in place. Draw_SteelBeamSection builds each shape in local coordinates,
' with depth along X and width along Y and the shape centred on the origin. It can rotate them by
' THETA degrees, then maps them to integer pixels with scale SCL around (Xo, Yo) and fills and
' strokes them. GeneratePath_SteelBeamSection builds the same kind of outlines into a caller's
' path without drawing, widening very thin W parts so they stay visible, and both routines can
' feed an outline-collecting GraphicsPath. The two ModifyUnits routines multiply record fields by
' factors from a UnitConversion and can round them.
Imports DEEPEX2014.DEEPEX_Functions
Imports System.Drawing.Text

Namespace DEEPEX2014
Partial Module MOD_SteelBeams
    ''' <summary>
    ''' Draws one section of S onto g. Every vertex goes through the same mapping: local (x, y)
    ''' becomes pixel (CInt(x·SCL + Xo), CInt(−y·SCL + Yo)), and y is negated because screen Y grows
    ''' downward. For example, x = 2, y = 3, SCL = 10, Xo = 100, Yo = 50 gives (120, 20). When
    ''' GRPDET is given, each drawn outline is also appended to it. None of the ByRef parameters is
    ''' reassigned.
    ''' </summary>
    Sub Draw_SteelBeamSection(ByRef S As SteelBeam, ByRef THETA As Double, ByRef g As Graphics, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef FILLcol As Color, ByRef IntFillColor As Color, ByRef UseDoubleChannelB As Boolean, ByRef ChannelOffset As Double, ByRef UseDashB As Boolean, ByRef MyPenC As Color, Optional ByVal GRPDET As System.Drawing.Drawing2D.GraphicsPath = Nothing)

        ' The pen and both brushes are created once here and disposed after the Select Case,
        ' whichever case ran.
        Dim MyPen As New Pen(MyPenC) 'My Pen 
        Dim MyBRUSH As New SolidBrush(FILLcol) 'My BRUSH
        ' Only the Pipe case uses MyIntBRUSH, to fill the hollow of the ring.
        Dim MyIntBRUSH As New SolidBrush(IntFillColor) 'My BRUSH

        ' Dashing shows only where MyPen strokes, which is W, Pipe and Tube. Rect and Angle stroke
        ' with the stock black pen instead.
        If UseDashB Then
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            MyPen.DashOffset = 3
        End If

        Select Case S.Type
            Case BeamTypes.W

                If UseDoubleChannelB = False Then
                    'Single W
                    Dim Xb(12), Yb(12) As Double
                    ' Thirteen vertices (indices 0 to 12) trace the outline, and index 12 repeats
                    ' index 0 so the walk ends where it began.
                    Dim Xp(12), Yp(12) As Integer
                    Dim DPATH As New Drawing2D.GraphicsPath
                    Dim DH, DF As Double
                    ' DH marks the inner face of each flange and DF the outer face, both measured
                    ' along X from the centre. The X values step between ±DH and ±DF where the
                    ' flanges are.
                    DH = 0.5 * (S.D - S.tf)
                    DF = 0.5 * S.D
                    Xb(0) = -DH
                    Xb(1) = -DH
                    Xb(2) = -DF
                    Xb(3) = -DF

                    Xb(4) = -DH
                    Xb(5) = -DH

                    Xb(6) = DH
                    Xb(7) = DH
                    Xb(8) = DF
                    Xb(9) = DF
                    Xb(10) = DH
                    Xb(11) = DH
                    Xb(12) = Xb(0)
                    ' From here DH and DF hold Y half-widths: half the web thickness and half the
                    ' flange width. The pairs trace the I: from (−DH, −tw/2) out to the flange
                    ' tip, across the flange to +bf/2, back in to the web at +tw/2, along the web
                    ' to the other flange, and so on.
                    DH = S.tw / 2
                    DF = S.bf / 2
                    Yb(0) = -DH
                    Yb(1) = -DF
                    Yb(2) = -DF
                    Yb(3) = DF
                    Yb(4) = DF
                    Yb(5) = DH
                    Yb(6) = DH
                    Yb(7) = DF
                    Yb(8) = DF
                    Yb(9) = -DF
                    Yb(10) = -DF
                    Yb(11) = -DH
                    Yb(12) = Yb(0)
                    Dim i As Integer
                    ' Rotation is skipped when THETA is exactly 0. Otherwise degrees become
                    ' radians and Rotate_CoordinatesMult receives both arrays with both offsets
                    ' set to zero.
                    If THETA <> 0 Then
                        Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                        Dim X_Offset As Double = 0.0
                        Dim Y_Offset As Double = 0.0
                        Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
                    End If

                    i = 0
                    DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                    ' Point 0 is mapped before the loop so that each pass can join point i − 1 to
                    ' point i.
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)


                    For i = 1 To 12
                        Xp(i) = CInt(Xb(i) * SCL + Xo)
                        Yp(i) = CInt(-Yb(i) * SCL + Yo)
                        ' Consecutive AddLine calls extend one open figure in DPATH, and FillPath
                        ' fills it as if closed.
                        DPATH.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))

                    Next
                    DPATH.AddLine(Xp(12), Yp(12), Xp(0), Yp(0))
                    ' Passing connect = False to AddPath keeps this outline as its own figure in
                    ' GRPDET rather than joining it to the last figure already there.
                    If GRPDET IsNot Nothing Then GRPDET.AddPath(DPATH, False)
                    g.FillPath(MyBRUSH, DPATH)
                    g.DrawPath(MyPen, DPATH)
                    DPATH.Dispose()
                Else
                    'Double W
                    Dim CHANNEL_OFFSET As Double = ChannelOffset / 2 + S.bf / 2.0
                    Dim Xb(12), Yb(12) As Double
                    Dim Xp(12), Yp(12) As Integer
                    Dim DPATH As New Drawing2D.GraphicsPath
                    Dim DH, DF As Double
                    DH = 0.5 * (S.D - S.tf)
                    DF = 0.5 * S.D
                    Xb(0) = -DH
                    Xb(1) = -DH
                    Xb(2) = -DF
                    Xb(3) = -DF

                    Xb(4) = -DH
                    Xb(5) = -DH

                    Xb(6) = DH
                    Xb(7) = DH
                    Xb(8) = DF
                    Xb(9) = DF
                    Xb(10) = DH
                    Xb(11) = DH
                    Xb(12) = Xb(0)
                    DH = S.tw / 2
                    DF = S.bf / 2
                    Yb(0) = -DH
                    Yb(1) = -DF
                    Yb(2) = -DF
                    Yb(3) = DF
                    Yb(4) = DF
                    Yb(5) = DH
                    Yb(6) = DH
                    Yb(7) = DF
                    Yb(8) = DF
                    Yb(9) = -DF
                    Yb(10) = -DF
                    Yb(11) = -DH
                    Yb(12) = Yb(0)

                    ' The first copy goes to the positive Y side; the second copy gets
                    ' −CHANNEL_OFFSET.
                    Array_AddVal(Yb, CHANNEL_OFFSET) 'Adjusts Modifies Channel_Spacing

                    If THETA <> 0 Then
                        Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                        Dim X_Offset As Double = 0.0
                        Dim Y_Offset As Double = 0.0
                        ' Both offsets are zero, so the order they are passed in has no effect.
                        Rotate_CoordinatesMult(Xb, Yb, Y_Offset, X_Offset, Theta_R)
                    End If
                    Dim i As Integer

                    i = 0
                    DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)


                    For i = 1 To 12
                        Xp(i) = CInt(Xb(i) * SCL + Xo)
                        Yp(i) = CInt(-Yb(i) * SCL + Yo)
                        DPATH.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))

                    Next
                    DPATH.AddLine(Xp(12), Yp(12), Xp(0), Yp(0))
                    g.FillPath(MyBRUSH, DPATH)
                    g.DrawPath(MyPen, DPATH)
                    DPATH.CloseFigure()
                    If GRPDET IsNot Nothing Then GRPDET.AddPath(DPATH, False)
                    DPATH.Dispose()
                    ' A fresh path is needed because the first one was just disposed. The arrays
                    ' are rebuilt from the unshifted dimensions rather than reused, because the
                    ' first copy's values have already been through Array_AddVal and the rotation.
                    DPATH = New Drawing2D.GraphicsPath


                    DH = 0.5 * (S.D - S.tf)
                    DF = 0.5 * S.D
                    Xb(0) = -DH
                    Xb(1) = -DH
                    Xb(2) = -DF
                    Xb(3) = -DF

                    Xb(4) = -DH
                    Xb(5) = -DH

                    Xb(6) = DH
                    Xb(7) = DH
                    Xb(8) = DF
                    Xb(9) = DF
                    Xb(10) = DH
                    Xb(11) = DH
                    Xb(12) = Xb(0)
                    DH = S.tw / 2
                    DF = S.bf / 2
                    Yb(0) = -DH
                    Yb(1) = -DF
                    Yb(2) = -DF
                    Yb(3) = DF
                    Yb(4) = DF
                    Yb(5) = DH
                    Yb(6) = DH
                    Yb(7) = DF
                    Yb(8) = DF
                    Yb(9) = -DF
                    Yb(10) = -DF
                    Yb(11) = -DH
                    Yb(12) = Yb(0)

                    ' Mirror copy on the negative Y side, built from the same dimensions.
                    Array_AddVal(Yb, -CHANNEL_OFFSET) 'Adjusts Modifies Channel_Spacing

                    If THETA <> 0 Then
                        Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                        Dim X_Offset As Double = 0.0
                        Dim Y_Offset As Double = 0.0
                        Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
                    End If

                    i = 0
                    DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)


                    For i = 1 To 12
                        Xp(i) = CInt(Xb(i) * SCL + Xo)
                        Yp(i) = CInt(-Yb(i) * SCL + Yo)
                        DPATH.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))

                    Next
                    DPATH.AddLine(Xp(12), Yp(12), Xp(0), Yp(0))
                    g.FillPath(MyBRUSH, DPATH)
                    g.DrawPath(MyPen, DPATH)
                    If GRPDET IsNot Nothing Then GRPDET.AddPath(DPATH, False)
                    DPATH.Dispose()
                End If

            ' Pipe: a ring centred on (Xo, Yo). THETA is not used, since a circle needs no
            ' rotation. Here Xb, Yb and the Single arrays hold pixel values rather than local
            ' units, and they are not rounded with CInt.
            Case BeamTypes.Pipe

                Dim Xb(0), Yb(0) As Double
                Dim X(2), Y(2) As Single
                Dim DH, DF As Double
                Dim TK As Integer
                Dim GRP As New Drawing2D.GraphicsPath
                DH = 0.5 * (S.D - S.tP)
                DF = 0.5 * S.D
                ' Inner circle: its bounding box's top-left corner lies DH·SCL up and left of the
                ' centre. With D = 10, tP = 1, SCL = 5, Xo = 100 this gives DH = 4.5 and corner X
                ' = 77.5.
                Xb(0) = Xo - DH * SCL  'X OFFSET
                Yb(0) = Yo - DH * SCL 'Y OFFSET

                X(0) = Xb(0)
                Y(0) = Yb(0)

                ' X(1) is the inner diameter and Y(1) the outer diameter in pixels, and (X(2),
                ' Y(2)) is the outer circle's top-left corner. In the example, the inner diameter
                ' is 45, and DF = 5 gives an outer corner of 75 and an outer diameter of 50.
                X(1) = DH * 2 * SCL
                Y(1) = DF * 2 * SCL
                X(2) = Xo - DF * SCL
                Y(2) = Yo - DF * SCL

                ' Width and height are passed the same diameter, so each ellipse is a circle.
                GRP.AddEllipse(X(2), Y(2), Y(1), Y(1))
                Dim REG As New Region(GRP)
                Dim Poly As New Drawing2D.GraphicsPath
                Poly.AddEllipse(X(0), Y(0), X(1), X(1))
                ' Excluding the inner circle leaves only the ring. Filling the hole with
                ' MyIntBRUSH and then the ring with MyBRUSH gives two colours that do not overlap.
                REG.Exclude(Poly)
                g.FillPath(MyIntBRUSH, Poly)
                g.FillRegion(MyBRUSH, REG)

                DH = 0.5 * (S.D - S.tP)
                Xb(0) = Xo - DH * SCL  'X OFFSET
                Yb(0) = Yo - DH * SCL 'Y OFFSET

                X(0) = Xb(0)
                Y(0) = Yb(0)

                X(1) = DH * 2 * SCL
                Y(1) = DF * 2 * SCL
                TK = CInt(Math.Max(SCL * S.tP, 2))

                ' Only the inner circle gets a MyPen outline; the outer edge of the ring shows
                ' through its fill alone.
                g.DrawEllipse(MyPen, X(0), Y(0), X(1), X(1))

                ' GRPDET receives the outer circle only.
                If GRPDET IsNot Nothing Then GRPDET.AddPath(GRP, False)
                Poly.Dispose()
                REG.Dispose()
                GRP.Dispose()

            ' Tube: a nine-point outline whose Y values are all OFF or larger when tw and bf are
            ' non-negative, so it lies on one side of the X axis before rotation.
            Case BeamTypes.Tube
                'Tube Shape 'C
                Dim Xb(8), Yb(8) As Double
                Dim Xp(8), Yp(8) As Integer
                Dim DPATH As New Drawing2D.GraphicsPath
                Dim DH, DF, OFF As Double
                DH = 0.5 * (S.D - S.tf)
                DF = 0.5 * S.D
                Xb(0) = -DH
                Xb(1) = -DH
                Xb(2) = -DF
                Xb(3) = -DF
                Xb(4) = DF
                Xb(5) = DF
                Xb(6) = DH
                Xb(7) = DH
                Xb(8) = Xb(0)
                DH = S.tw / 2
                DF = S.bf / 2
                ' OFF is half of ChannelOffset when two copies are wanted, and 0 for a single
                ' copy. With ChannelOffset = 4, the first copy's lowest Y is 2 and the mirror's
                ' highest is −2, leaving a 4-unit band between them before rotation.
                OFF = ChannelOffset / 2 'OFFSET TO PLACE CONCRETE AND REBAR
                If UseDoubleChannelB = False Then OFF = 0.0

                Yb(0) = OFF
                Yb(1) = OFF + DF
                Yb(2) = Yb(1)
                Yb(3) = DH + OFF
                Yb(4) = Yb(3)
                Yb(5) = Yb(1)
                Yb(6) = Yb(1)
                Yb(7) = OFF
                Yb(8) = OFF

                If THETA <> 0 Then
                    Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                    Dim X_Offset As Double = 0.0
                    Dim Y_Offset As Double = 0.0
                    Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
                End If
                Dim i As Integer

                i = 0
                DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)


                For i = 1 To 8
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)
                    DPATH.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))

                Next
                DPATH.AddLine(Xp(8), Yp(8), Xp(0), Yp(0))

                g.FillPath(MyBRUSH, DPATH)
                g.DrawPath(MyPen, DPATH)

                If GRPDET IsNot Nothing Then GRPDET.AddPath(DPATH, False)

                ' The mirror copy negates every Y value of the first copy, so it sits at −OFF and
                ' below.
                If UseDoubleChannelB Then
                    'Draw Offset Rotated +/- ChannelOffset
                    DH = 0.5 * (S.D - S.tf)
                    DF = 0.5 * S.D
                    Xb(0) = -DH
                    Xb(1) = -DH
                    Xb(2) = -DF
                    Xb(3) = -DF
                    Xb(4) = DF
                    Xb(5) = DF
                    Xb(6) = DH
                    Xb(7) = DH
                    Xb(8) = Xb(0)
                    DH = S.tw / 2
                    DF = S.bf / 2
                    OFF = ChannelOffset / 2 'OFFSET TO PLACE CONCRETE AND REBAR
                    If UseDoubleChannelB = False Then OFF = 0.0

                    Yb(0) = -OFF
                    Yb(1) = -OFF - DF
                    Yb(2) = Yb(1)
                    Yb(3) = -DH - OFF
                    Yb(4) = Yb(3)
                    Yb(5) = Yb(1)
                    Yb(6) = Yb(1)
                    Yb(7) = -OFF
                    Yb(8) = -OFF

                    If THETA <> 0 Then
                        Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                        Dim X_Offset As Double = 0.0
                        Dim Y_Offset As Double = 0.0
                        Rotate_CoordinatesMult(Xb, Yb, Y_Offset, X_Offset, Theta_R)
                    End If

                    ' DPATH is reset and reused for the mirror. Without the reset, the first copy
                    ' would be filled again and appended to GRPDET a second time.
                    DPATH.Reset()
                    i = 0
                    DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)


                    For i = 1 To 8
                        Xp(i) = CInt(Xb(i) * SCL + Xo)
                        Yp(i) = CInt(-Yb(i) * SCL + Yo)
                        DPATH.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))

                    Next
                    DPATH.AddLine(Xp(8), Yp(8), Xp(0), Yp(0))

                    g.FillPath(MyBRUSH, DPATH)
                    g.DrawPath(MyPen, DPATH)
                    If GRPDET IsNot Nothing Then GRPDET.AddPath(DPATH, False)
                End If
                ' DPATH is disposed once, after the optional mirror copy.
                DPATH.Dispose()


            ' Rect: a hollow rectangle. The outer outline is D along X by bf along Y, and the
            ' inner one is D − 2·tf by bf − 2·tw, so tf is the wall at the ends of the depth and
            ' tw the wall along the sides. With D = 8, bf = 6, tf = 0.5, tw = 0.25, the hole is 7
            ' by 5.5.
            Case BeamTypes.Rect
                Dim Xb(3), Yb(3) As Double
                Dim Xp(3), Yp(3) As Integer
                Dim DPATH As New Drawing2D.GraphicsPath
                Dim DH, DF As Double
                DH = 0.5 * S.D
                DF = 0.5 * S.bf
                Xb(0) = -DH
                Xb(1) = -DH
                Xb(2) = DH
                Xb(3) = DH
                Yb(0) = DF
                Yb(1) = -DF
                Yb(2) = -DF
                Yb(3) = DF

                If THETA <> 0 Then
                    Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                    Dim X_Offset As Double = 0.0
                    Dim Y_Offset As Double = 0.0
                    Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
                End If

                Dim i As Integer
                i = 0
                DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)

                ' GetUpperBound(0) is 3 here, so the loop covers corners 1 to 3.
                For i = 1 To Xp.GetUpperBound(0)
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)
                    DPATH.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))
                Next
                ' The four corners do not repeat the first point, so this closing AddLine is what
                ' adds the fourth side.
                DPATH.AddLine(Xp(Xp.GetUpperBound(0)), Yp(Yp.GetUpperBound(0)), Xp(0), Yp(0))
                ' The region starts as the whole outer rectangle; the inner rectangle is cut out
                ' of it below.
                Dim REG As New Region(DPATH)

                'AdjustedSizes
                Dim GRP As New Drawing2D.GraphicsPath
                ' Xp and Yp are overwritten for the inner rectangle, which is safe because the
                ' outer outline is already held in DPATH.
                DH = 0.5 * S.D - S.tf
                DF = 0.5 * S.bf - S.tw
                Xb(0) = -DH
                Xb(1) = -DH
                Xb(2) = DH
                Xb(3) = DH
                Yb(0) = DF
                Yb(1) = -DF
                Yb(2) = -DF
                Yb(3) = DF

                If THETA <> 0 Then
                    Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                    Dim X_Offset As Double = 0.0
                    Dim Y_Offset As Double = 0.0
                    Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
                End If

                i = 0
                DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)

                For i = 1 To Xp.GetUpperBound(0)
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)
                    GRP.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))
                Next
                GRP.AddLine(Xp(Xp.GetUpperBound(0)), Yp(Yp.GetUpperBound(0)), Xp(0), Yp(0))

                ' After the exclusion only the wall is filled, and the hole is left unpainted.
                REG.Exclude(GRP)

                g.FillRegion(MyBRUSH, REG)

                ' Both outlines use the stock Pens.Black, so MyPenC and UseDashB do not affect
                ' this shape. That pen is shared and must not be disposed.
                g.DrawPath(Pens.Black, DPATH)
                g.DrawPath(Pens.Black, GRP)
                ' GRPDET receives the outer outline only.
                If GRPDET IsNot Nothing Then GRPDET.AddPath(DPATH, False)
                REG.Dispose()
                GRP.Dispose()
                DPATH.Dispose()
            ' Angle: fills and outlines a solid D-by-bf rectangle, the same outer outline as Rect
            ' without the hole, again stroked with Pens.Black.
            Case BeamTypes.Angle
                Dim Xb(3), Yb(3) As Double
                Dim Xp(3), Yp(3) As Integer
                Dim DPATH As New Drawing2D.GraphicsPath
                Dim DH, DF As Double
                DH = 0.5 * S.D
                DF = 0.5 * S.bf
                Xb(0) = -DH
                Xb(1) = -DH
                Xb(2) = DH
                Xb(3) = DH
                Yb(0) = DF
                Yb(1) = -DF
                Yb(2) = -DF
                Yb(3) = DF
                If THETA <> 0 Then
                    Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                    Dim X_Offset As Double = 0.0
                    Dim Y_Offset As Double = 0.0
                    Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
                End If


                Dim i As Integer
                i = 0
                DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)

                For i = 1 To Xp.GetUpperBound(0)
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)
                    DPATH.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))
                Next
                DPATH.AddLine(Xp(Xp.GetUpperBound(0)), Yp(Yp.GetUpperBound(0)), Xp(0), Yp(0))
                g.FillPath(MyBRUSH, DPATH)
                g.DrawPath(Pens.Black, DPATH)
                If GRPDET IsNot Nothing Then GRPDET.AddPath(DPATH, False)
                DPATH.Dispose()
        End Select
        ' A BeamTypes value that no Case matches draws nothing but still reaches this cleanup.
        MyPen.Dispose()
        MyBRUSH.Dispose()
        MyIntBRUSH.Dispose()

    End Sub
    ''' <summary>
    ''' Appends the outline of S to the caller's GRP without drawing anything. GRP must already
    ''' exist, and nothing in it is cleared first. Vertices use the same local-to-pixel mapping as
    ''' Draw_SteelBeamSection. Only W, Pipe, Tube and Rect add figures; any other type leaves GRP
    ''' unchanged.
    ''' </summary>
    Sub GeneratePath_SteelBeamSection(ByRef GRP As System.Drawing.Drawing2D.GraphicsPath, ByRef S As SteelBeam, ByRef THETA As Double, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef UseDoubleChannelB As Boolean, ByRef ChannelOffset As Double)

        If S.Type = BeamTypes.W Then
            'Single W
            Dim Xb(12), Yb(12) As Double
            Dim Xp(12), Yp(12) As Integer
            Dim DH, DF As Double
            DH = 0.5 * (S.D - S.tf)
            DF = 0.5 * S.D
            ' Keeps the flange band at least 2 pixels thick. If the rounded inner face comes
            ' within 2 pixels of the rounded outer face, DH is pulled in to exactly 2 pixels
            ' inside DF. With D = 10, tf = 0.2, SCL = 3: DH·SCL = 14.7 rounds to 15, DF·SCL is 15,
            ' and 15 + 2 > 15, so DH becomes (15 − 2)/3 ≈ 4.33.
            If Math.Round(DH * SCL, 0) + 2 > Math.Round(DF * SCL, 0) Then
                DH = (DF * SCL - 2) / SCL
            End If

            Xb(0) = -DH
            Xb(1) = -DH
            Xb(2) = -DF
            Xb(3) = -DF
            Xb(4) = -DH
            Xb(5) = -DH
            Xb(6) = DH
            Xb(7) = DH
            Xb(8) = DF
            Xb(9) = DF
            Xb(10) = DH
            Xb(11) = DH
            Xb(12) = Xb(0)
            DH = S.tw / 2
            ' Keeps a very thin web visible: when half the web rounds to 0 pixels, 2 pixels are
            ' added to the half-width. With tw = 0.1 and SCL = 3, 0.05·3 = 0.15 rounds to 0, so DH
            ' becomes (0.15 + 2)/3 ≈ 0.72, about 2.15 pixels each side. Math.Round rounds halves
            ' to even, so a half-width of exactly 0.5 pixel also rounds to 0 and is widened.
            If Math.Round(DH * SCL, 0) < 1 Then
                DH = (DH * SCL + 2) / SCL
            End If
            DF = S.bf / 2
            Yb(0) = -DH
            Yb(1) = -DF
            Yb(2) = -DF
            Yb(3) = DF
            Yb(4) = DF
            Yb(5) = DH
            Yb(6) = DH
            Yb(7) = DF
            Yb(8) = DF
            Yb(9) = -DF
            Yb(10) = -DF
            Yb(11) = -DH
            Yb(12) = Yb(0)
            If THETA <> 0 Then
                Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                Dim X_Offset As Double = 0.0
                Dim Y_Offset As Double = 0.0

                Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
            End If
            Dim i As Integer
            i = 0
            DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
            Xp(i) = CInt(Xb(i) * SCL + Xo)
            Yp(i) = CInt(-Yb(i) * SCL + Yo)
            For i = 1 To 12
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)
                GRP.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))
            Next
            GRP.AddLine(Xp(12), Yp(12), Xp(0), Yp(0))

        ElseIf S.Type = BeamTypes.Pipe Then
            ' Pipe: only the outer circle, diameter D·SCL centred on (Xo, Yo), is added to GRP,
            ' and THETA is ignored.
            Dim Xb(0), Yb(0) As Double
            Dim X(2), Y(2) As Single

            Dim DH As Double = 0.5 * (S.D - S.tw)
            Dim DF As Double = 0.5 * S.D

            Xb(0) = Xo - DH * SCL  'X OFFSET
            Yb(0) = Yo - DH * SCL 'Y OFFSET

            X(0) = Xb(0)
            Y(0) = Yb(0)

            X(1) = DH * 2 * SCL
            Y(1) = DF * 2 * SCL
            X(2) = Xo - DF * SCL
            Y(2) = Yo - DF * SCL
            GRP.AddEllipse(X(2), Y(2), Y(1), Y(1))

        ElseIf S.Type = BeamTypes.Tube Then
            'Tube Shape 'C
            Dim Xb(8), Yb(8) As Double
            ' Tube: the outlines are built as in Draw_SteelBeamSection, with OFF separating the
            ' two copies when UseDoubleChannelB is set.
            Dim Xp(8), Yp(8) As Integer
            Dim DH, DF, OFF As Double
            DH = 0.5 * (S.D - S.tf)
            DF = 0.5 * S.D
            Xb(0) = -DH
            Xb(1) = -DH
            Xb(2) = -DF
            Xb(3) = -DF
            Xb(4) = DF
            Xb(5) = DF
            Xb(6) = DH
            Xb(7) = DH
            Xb(8) = Xb(0)
            DH = S.tw / 2
            DF = S.bf / 2
            OFF = ChannelOffset / 2 'OFFSET TO PLACE CONCRETE AND REBAR
            If UseDoubleChannelB = False Then OFF = 0.0

            Yb(0) = OFF
            Yb(1) = OFF + DF
            Yb(2) = Yb(1)
            Yb(3) = DH + OFF
            Yb(4) = Yb(3)
            Yb(5) = Yb(1)
            Yb(6) = Yb(1)
            Yb(7) = OFF
            Yb(8) = OFF

            If THETA <> 0 Then
                Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                Dim X_Offset As Double = 0.0
                Dim Y_Offset As Double = 0.0
                Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
            End If

            Dim i As Integer
            i = 0
            DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
            Xp(i) = CInt(Xb(i) * SCL + Xo)
            Yp(i) = CInt(-Yb(i) * SCL + Yo)
            For i = 1 To 8
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)
                GRP.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))
            Next
            GRP.AddLine(Xp(8), Yp(8), Xp(0), Yp(0))
            ' The mirror copy is appended to the same GRP after the first copy.
            If UseDoubleChannelB Then
                'Draw Offset Rotated +/- ChannelOffset
                DH = 0.5 * (S.D - S.tf)
                DF = 0.5 * S.D
                Xb(0) = -DH
                Xb(1) = -DH
                Xb(2) = -DF
                Xb(3) = -DF
                Xb(4) = DF
                Xb(5) = DF
                Xb(6) = DH
                Xb(7) = DH
                Xb(8) = Xb(0)
                DH = S.tw / 2
                DF = S.bf / 2
                OFF = ChannelOffset / 2 'OFFSET TO PLACE CONCRETE AND REBAR
                If UseDoubleChannelB = False Then OFF = 0.0

                Yb(0) = -OFF
                Yb(1) = -OFF - DF
                Yb(2) = Yb(1)
                Yb(3) = -DH - OFF
                Yb(4) = Yb(3)
                Yb(5) = Yb(1)
                Yb(6) = Yb(1)
                Yb(7) = -OFF
                Yb(8) = -OFF

                If THETA <> 0 Then
                    Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                    Dim X_Offset As Double = 0.0
                    Dim Y_Offset As Double = 0.0
                    Rotate_CoordinatesMult(Xb, Yb, Y_Offset, X_Offset, Theta_R)
                End If
                i = 0
                DH = ((Xb(i) ^ 2 + Yb(i) ^ 2) ^ 0.5)
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)
                For i = 1 To 8
                    Xp(i) = CInt(Xb(i) * SCL + Xo)
                    Yp(i) = CInt(-Yb(i) * SCL + Yo)
                    GRP.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))
                Next
                GRP.AddLine(Xp(8), Yp(8), Xp(0), Yp(0))
            End If


        ElseIf S.Type = BeamTypes.Rect Then
            ' Rect: the outer rectangle only, D by bf, as five points with index 4 repeating index
            ' 0. The hollow drawn by Draw_SteelBeamSection is not part of this path.
            Dim Xb(4), Yb(4) As Double
            Dim Xp(4), Yp(4) As Integer
            Dim DH As Double = 0.5 * S.D
            Xb(0) = -DH
            Xb(1) = -DH
            Xb(2) = DH
            Xb(3) = DH
            Xb(4) = Xb(0)
            Dim DF As Double = S.bf / 2
            Yb(0) = -DF
            Yb(1) = DF
            Yb(2) = DF
            Yb(3) = -DF
            Yb(4) = Yb(0)

            Dim i As Integer
            If THETA <> 0 Then
                Dim Theta_R As Double = THETA * Math.PI / 180.0 'Convert Angle from Degrees to RADIAN
                Dim X_Offset As Double = 0.0
                Dim Y_Offset As Double = 0.0
                Rotate_CoordinatesMult(Xb, Yb, X_Offset, Y_Offset, Theta_R)
            End If

            i = 0
            Xp(i) = CInt(Xb(i) * SCL + Xo)
            Yp(i) = CInt(-Yb(i) * SCL + Yo)

            For i = 1 To 4
                Xp(i) = CInt(Xb(i) * SCL + Xo)
                Yp(i) = CInt(-Yb(i) * SCL + Yo)
                GRP.AddLine(Xp(i - 1), Yp(i - 1), Xp(i), Yp(i))
            Next
            GRP.AddLine(Xp(4), Yp(4), Xp(0), Yp(0))
        End If
    End Sub
    ''' <summary>
    ''' Converts a BeamLoad in place: Mx, MxDL, Myy, MyDL and T are multiplied by U.M, while P, Vx
    ''' and Vy are multiplied by U.F. Every call multiplies again, so calling twice on the same
    ''' record applies the factors twice.
    ''' </summary>
    Sub ModifyUnits_BeamLoad(ByRef MyL As BeamLoad, ByRef U As UnitConversion, ByRef DoRound As Boolean)
        MyL.Mx *= U.M
        MyL.MxDL *= U.M
        MyL.Myy *= U.M
        MyL.MyDL *= U.M
        MyL.P *= U.F
        MyL.T *= U.M
        MyL.Vx *= U.F
        MyL.Vy *= U.F

        ' Rounding happens after scaling, to U.rM digits for the U.M fields and U.rF for the U.F
        ' fields. For example, Mx = 10.37 with U.M = 2 gives 20.74, which rounds to 20.7 when U.rM
        ' = 1. Math.Round throws if a digit count is outside 0 to 15.
        If DoRound Then
            MyL.Mx = Math.Round(MyL.Mx, U.rM)
            MyL.MxDL = Math.Round(MyL.MxDL, U.rM)
            MyL.Myy = Math.Round(MyL.Myy, U.rM)
            MyL.MyDL = Math.Round(MyL.MyDL, U.rM)
            MyL.P = Math.Round(MyL.P, U.rF)
            MyL.T = Math.Round(MyL.T, U.rM)
            MyL.Vx = Math.Round(MyL.Vx, U.rF)
            MyL.Vy = Math.Round(MyL.Vy, U.rF)

        End If
    End Sub
    ''' <summary>
    ''' Converts a Beam_Check in place: Fa, Fbx and Fby by U.fc; Lb, Lx and Ly by U.L; MaX and MaY
    ''' by U.M; and Pa by U.F. As with loads, repeated calls compound the factors.
    ''' </summary>
    Sub ModifyUnits_BeamCheck(ByRef MyC As Beam_Check, ByRef U As UnitConversion, ByRef DOROund As Boolean)
        MyC.Fa *= U.fc
        MyC.Fbx *= U.fc
        MyC.Fby *= U.fc
        MyC.Lb *= U.L
        MyC.Lx *= U.L
        MyC.Ly *= U.L
        MyC.MaX *= U.M
        MyC.MaY *= U.M
        MyC.Pa *= U.F
        ' Each field is rounded to the digit count that goes with its factor: rfc, rL, rM or rF.
        If DOROund Then
            MyC.Fa = Math.Round(MyC.Fa, U.rfc)
            MyC.Fbx = Math.Round(MyC.Fbx, U.rfc)
            MyC.Fby = Math.Round(MyC.Fby, U.rfc)
            MyC.Lb = Math.Round(MyC.Lb, U.rL)
            MyC.Lx = Math.Round(MyC.Lx, U.rL)
            MyC.Ly = Math.Round(MyC.Ly, U.rL)
            MyC.MaX = Math.Round(MyC.MaX, U.rM)
            MyC.MaY = Math.Round(MyC.MaY, U.rM)
            MyC.Pa = Math.Round(MyC.Pa, U.rF)
        End If
    End Sub
End Module
End Namespace
