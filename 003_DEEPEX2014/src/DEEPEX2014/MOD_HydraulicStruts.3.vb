' Draws one hydraulic strut as a chain of shapes laid along the line between two end points: an
' optional start connector, an optional jack unit, the left transitions, the straight section, the
' right transitions and an optional end connector. DrawStrut2D handles the elevation view, and
' DrawStrut2D_PLAN handles the plan view, where the caller supplies the connector angles and the
' section can be split by the components of an S3D object. Both methods move a cursor forward from
' the start point and a second cursor back from the end point, drawing each piece at a cursor and
' then advancing it by that piece's length. The section fills whatever gap is left between the two
' cursors. DrawConnector2D draws interleaved stacks of rectangular plates, and
' DrawConnector2D_Normal draws a hinged two-part connector; the normal connector's outlines are
' merged into the shared GraphicsPath that the strut methods pass down.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.modGEO
Imports DEEPEXmain.MODsoilOverC
Imports DEEPEXmain.ModSoilPressureEnh
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_Struts3D

Namespace DEEPEX2014
Partial Module MOD_HydraulicStruts


    Partial Public Class HydraulicStrut


        '2d
        Public Sub DrawStrut2D(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double,
                               ByRef X2 As Double, ByRef Z2 As Double, ByRef OptShowENDconnector As Boolean,
                               ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
                                     MyI As ProjectInformation, ByRef ShowTransparentB As Boolean,
                                     ByRef TranLevel As Integer,
                               ByRef ShowStressCheckB As Boolean,
                               ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef MySP As MOD_Supports.Support,
                               ByRef MyN As Integer, ByRef OptShowConnectorNormal As Boolean, ByRef MyGRP As GraphicsPath)

            'draws one 2D strut
            'defines properties and color
            Dim ColorSection As Color = MainStrutSection.MyColor

            ' Transparency keeps the section colour's RGB and replaces only its alpha with
            ' TranLevel. The stress-check colour assigned next replaces the whole colour, so the
            ' alpha is not carried into the stress view.
            If ShowTransparentB Then ColorSection = Color.FromArgb(TranLevel, ColorSection.R, ColorSection.G, ColorSection.B)

            If ShowStressCheckB Then
                ColorSection = DEEPEX2014.MOD_DrawDeepEX2D.DrawDeepEX2D.SupportStressColor(MySP, MyN, 0, ResultOptionB)
            End If

            Dim MyBr As New SolidBrush(ColorSection)
            Dim MyPen As New Pen(Color.Black, 1)
            'Now seansN
            Dim AngBaseRad As Double = FindAnglefromX(X2, Z2, X1, Z1)
            Dim L As Double = Math.Sqrt((X2 - X1) ^ 2 + (Z2 - Z1) ^ 2)

            'normal, start,end angle
            Dim AngleNormRad As Double
            Dim AngleStartRad As Double
            Dim AngEndRad As Double

            'now draw
            Dim t As Integer = 1
            Dim Xo1 As Double
            Dim Zo1 As Double
            Dim X3 As Double
            Dim Z3 As Double

            AngleStartRad = 0
            AngEndRad = Math.PI
            ' In the plate-connector style, the start cursor begins one full connector length from
            ' point 1 along the strut axis. This axis runs from point 1 toward point 2.
            Xo1 = X1 + Math.Cos(AngBaseRad) * Lconnect
            Zo1 = Z1 + Math.Sin(AngBaseRad) * Lconnect
            Dim TT As Double

            ' There are two connector styles: stacked plates drawn by DrawConnector2D, or the
            ' hinged normal connector drawn by DrawConnector2D_Normal, whose base lies
            ' horizontally and whose arm follows the strut.
            If Not OptShowConnectorNormal Then

                DrawConnector2D(g, X1, Z1, Xo1, Xo, Yo, MyG, ColorSection, Lconnect * 0.1,
                                    MyPen, MyBr)


                If StartPlate.UsePlate Then
                    DrawStrutConnector(g, X1, Z1, StartPlate, MyG, Xo, Yo, MyI, False, t, AngBaseRad, MyGRP, MyPen, MyBr, 0, 0)
                End If
            Else
                ' The base of the normal connector points right (angle 0) when the strut heads
                ' right, and points left (angle π) when it heads left. The end base takes the
                ' opposite direction, so a strut heading left gets a start angle of π and an end
                ' angle of 0.
                If Math.Cos(AngBaseRad) < 0 Then
                    AngleStartRad = Math.PI
                End If
                ' The cursor moves half a connector horizontally to reach the hinge, and Z stays
                ' at Z1 because the base is horizontal.
                Xo1 = X1 + Math.Cos(AngleStartRad) * Lconnect * 0.5
                Zo1 = Z1
                If Math.Cos(AngBaseRad) < 0 Then
                    AngEndRad = 0
                End If

                X3 = X2
                Z3 = Z2
                If OptShowENDconnector Then
                    X3 = X2 + Math.Cos(AngEndRad) * Lconnect * 0.5
                    X3 += -Math.Cos(AngBaseRad) * Lconnect * 0.5
                End If

                ' The base is rotated by the horizontal start angle, and the arm is rotated by the
                ' strut angle about the hinge.
                DrawConnector2D_Normal(g, X1, Z1, Xo, Yo, MyG, ColorSection, Lconnect * 0.1,
                                    MyPen, MyBr, AngleStartRad, AngBaseRad, MyGRP)

                If StartPlate.UsePlate Then
                    DrawStrutConnector(g, X1, Z1, StartPlate, MyG, Xo, Yo, MyI, False, t, AngleStartRad, MyGRP, MyPen, MyBr, 0, 0)
                End If


                ' Since sin(0) and sin(π) are both 0, Zo1 stays at Z1 here. The cursor then moves
                ' another half connector along the strut axis, which lands it on the far end of
                ' the connector arm, so the jack or the section begins where the arm ends.
                Zo1 = Z1 + Math.Sin(AngleStartRad) * Lconnect * 0.5
                Xo1 += Math.Cos(AngBaseRad) * Lconnect * 0.5
                Zo1 += Math.Sin(AngBaseRad) * Lconnect * 0.5

            End If

            'draw jack if applicable
            If UseJack Then

                ' The jack is drawn from the cursor along the strut axis, and the cursor then
                ' advances by LHydraulicUnit so that the next piece starts at the jack's end.
                DrawHydraulicSection2D(g, Xo1, Zo1, t, AngBaseRad, MyG, Xo, Yo, MyPen, MyBr, MyI, MyGRP, LHydraulicUnit)

                Xo1 += LHydraulicUnit * Math.Cos(AngBaseRad)
                Zo1 += LHydraulicUnit * Math.Sin(AngBaseRad)
            End If


            'draw Transitions on the left
            If LeftTransitions.Count Then
                ' Each left transition with a positive length is drawn in list order and advances
                ' the cursor by that length. Transitions with zero or negative length are skipped
                ' and leave no gap.
                For i As Integer = 0 To LeftTransitions.Count - 1
                    If LeftTransitions(i).L > 0 Then
                        DrawTransition2D(g, LeftTransitions(i), Xo1, Zo1, t, AngBaseRad, MyG, Xo, Yo, MyPen, MyBr, MyI, False, MyGRP)


                        Xo1 += LeftTransitions(i).L * Math.Cos(AngBaseRad)
                        Zo1 += LeftTransitions(i).L * Math.Sin(AngBaseRad)
                    End If
                Next
            End If


            'connector has finished
            'define innput for straight strut
            'mathrad nomral brad for right section
            AngleNormRad = AngBaseRad + Math.PI

            'if exist end connector
            If OptShowENDconnector Then
                ' With the plate style, the end cursor sits one full connector length back from
                ' point 2 along the axis, mirroring the start cursor.
                X3 = X2 - Math.Cos(AngBaseRad) * Lconnect
                Z3 = Z2 - Math.Sin(AngBaseRad) * Lconnect

                'draws ENDconnector for START strut

                If Not OptShowConnectorNormal Then

                    DrawConnector2D(g, X2, Z2, X3, Xo, Yo, MyG, ColorSection, Lconnect * 0.1,
                                    MyPen, MyBr)


                    If EndPlate.UsePlate Then
                        DrawStrutConnector(g, X2, Z2, EndPlate, MyG, Xo, Yo, MyI, False, t, AngBaseRad + Math.PI, MyGRP, MyPen, MyBr, 0, 0)
                    End If
                Else
                    Dim X4 As Double
                    Dim Z4 As Double
                    Z4 = Z2
                    ' The end connector's height is projected from the start point rather than
                    ' taken from Z2. For a horizontal strut heading right, Z4 equals Z1. With
                    ' Lconnect=1, X1=Z1=0, X2=10 and a 45° axis, X4 ≈ 0.707 and Z4 ≈ 9.292+0.354 ≈
                    ' 9.646.
                    X4 = X1 + Math.Cos(AngleStartRad) * Lconnect * 0.5 / Math.Abs(Math.Cos(AngBaseRad))
                    Z4 = Z1 + (X2 - X4) * Math.Tan(AngBaseRad) + 0.5 * Math.Abs(Math.Sin(AngBaseRad)) * Lconnect

                    DrawConnector2D_Normal(g, X2, Z4, Xo, Yo, MyG, ColorSection, Lconnect * 0.1,
                                    MyPen, MyBr, AngEndRad, AngBaseRad + Math.PI, MyGRP)

                    ' The last term evaluates to ±0.5·Lconnect, with the sign of the axis cosine.
                    ' For a horizontal strut heading right, X3 = X2 − Lconnect and Z3 = Z4, which
                    ' mirrors the start cursor's full connector length.
                    X3 = X2 - Math.Cos(AngBaseRad) * Lconnect * 0.5 - Math.Cos(AngBaseRad) * Lconnect * 0.5 / Math.Abs(Math.Cos(AngBaseRad))
                    Z3 = Z4 - Math.Sin(AngBaseRad) * Lconnect * 0.5

                    If EndPlate.UsePlate Then
                        DrawStrutConnector(g, X2, Z2, EndPlate, MyG, Xo, Yo, MyI, False, t, AngEndRad, MyGRP, MyPen, MyBr, 0, 0)
                    End If

                End If
            Else
                ' Without an end connector, the right-hand pieces start exactly at point 2.
                X3 = X2
                Z3 = Z2

            End If

            'draw Transitions on the right
            If RightTransitions.Count Then
                ' Right transitions are drawn facing the reversed axis, and the end cursor moves
                ' back toward the start by each positive length, so they stack inward from the
                ' end.
                For i As Integer = 0 To RightTransitions.Count - 1
                    If RightTransitions(i).L > 0 Then
                        DrawTransition2D(g, RightTransitions(i), X3, Z3, t, AngleNormRad, MyG, Xo, Yo, MyPen, MyBr, MyI, False, MyGRP)


                        X3 += -RightTransitions(i).L * Math.Cos(AngBaseRad)
                        Z3 += -RightTransitions(i).L * Math.Sin(AngBaseRad)
                    End If
                Next
            End If

            'draw strut section as single (without thicness change y
            Dim L1 As Double = Math.Sqrt((Xo1 - X3) ^ 2 + (Zo1 - Z3) ^ 2)
            'Now Draw strut of the proper angle

            If Not OptShowConnectorNormal Then
                ' The section runs from the start cursor along the axis with length L1, the
                ' remaining distance between the two cursors, so it closes the gap left after all
                ' end pieces. Both branches draw it the same way.
                DrawStrutSection(g, Xo1, Zo1, L1, t, AngBaseRad, MyG, Xo, Yo, MyPen, MyBr, MyI, False, MyGRP)

            Else
                DrawStrutSection(g, Xo1, Zo1, L1, t, AngBaseRad, MyG, Xo, Yo, MyPen, MyBr, MyI, False, MyGRP)

            End If

            ' The pen and brush are created here and passed to every helper, so they are disposed
            ' only once all pieces are drawn.
            MyBr.Dispose()
            MyPen.Dispose()
        End Sub

        ' change on 23/10/2025 v24.6.6.1 strut 1 no jack 

        Public Sub DrawStrut2D_PLAN(ByRef g As Graphics, ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double,
                                    ByRef OptShowENDconnector As Boolean, ByRef AngRadStart As Double, ByRef AngRadEnd As Double,
                                    ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
                                    MyI As ProjectInformation, ByRef MyC As Color, ByRef MyGRP As GraphicsPath,
                                    ByRef S3D As Strut3DD)

            ' MyGRP is ByRef, so a path created here goes back to the caller. Reset clears any
            ' earlier outline, leaving the path with only this strut's shapes.
            If MyGRP Is Nothing Then
                MyGRP = New GraphicsPath
            End If
            MyGRP.Reset()
            Dim MyBr As New SolidBrush(MyC)
            Dim MyPEN As New Drawing.Pen(Color.Black, 1)
            Dim t As Integer = 1
            ' In plan view the caller supplies both connector angles. Each cursor starts at its
            ' connector's hinge, which lies half a connector from the end point along that angle.
            Dim Xo1 As Double = X1 + Math.Cos(AngRadStart) * Lconnect * 0.5
            Dim Zo1 As Double = Y1 + Math.Sin(AngRadStart) * Lconnect * 0.5
            Dim X3 As Double = X2
            Dim Z3 As Double = Y2

            If OptShowENDconnector Then

                X3 = X2 + Math.Cos(AngRadEnd) * Lconnect * 0.5
                Z3 = Y2 + Math.Sin(AngRadEnd) * Lconnect * 0.5

            End If

            ' The axis is measured between the two hinges rather than between the end points, so
            ' every piece is aligned hinge to hinge.
            Dim AngleNormRad As Double = Mod_Math.FindAnglefromX(X3, Z3, Xo1, Zo1)

            'Draw start connector
            DrawConnector2D_Normal(g, X1, Y1, Xo, Yo, MyG, MyC, Lconnect * 0.1,
                                         MyPEN, MyBr, AngRadStart, AngleNormRad, MyGRP)

            ' The cursor moves from the hinge to the end of the connector arm, half a connector
            ' along the axis.
            Xo1 += Math.Cos(AngleNormRad) * Lconnect * 0.5
            Zo1 += Math.Sin(AngleNormRad) * Lconnect * 0.5

            'now Add hyd unit
            If UseJack Then

                'calc Mean L for jack section
                Dim LhydraulicUnit1 As Double = LHydraulicUnit
                ' When S3D lists more than one component, the first component's length replaces
                ' LHydraulicUnit for the jack. Component 0 is then excluded from the section loop
                ' below.
                If S3D.HYDcomponents.Count > 1 Then
                    LhydraulicUnit1 = S3D.HYDcomponents(0).Length
                End If

                DrawHydraulicSection2D(g, Xo1, Zo1, t, AngleNormRad, MyG, Xo, Yo, MyPEN, MyBr, MyI, MyGRP, LhydraulicUnit1)

                Xo1 += LhydraulicUnit1 * Math.Cos(AngleNormRad)
                Zo1 += LhydraulicUnit1 * Math.Sin(AngleNormRad)
            End If


            'draw Transitions on the left
            If LeftTransitions.Count Then
                For i As Integer = 0 To LeftTransitions.Count - 1
                    If LeftTransitions(i).L > 0 Then
                        ' Left transitions advance the start cursor along the hinge-to-hinge axis
                        ' by each positive length.
                        DrawTransition2D(g, LeftTransitions(i), Xo1, Zo1, t, AngleNormRad, MyG, Xo, Yo, MyPEN, MyBr, MyI, True, MyGRP)


                        Xo1 += LeftTransitions(i).L * Math.Cos(AngleNormRad)
                        Zo1 += LeftTransitions(i).L * Math.Sin(AngleNormRad)
                    End If
                Next
            End If

            'connector has finished
            'define innput for straight strut

            Dim AngRightNorm As Double = AngleNormRad + Math.PI

            'if exist end connector
            If OptShowENDconnector Then

                'draws ENDconnector for START strut
                DrawConnector2D_Normal(g, X2, Y2, Xo, Yo, MyG, MyC, Lconnect * 0.1,
                                         MyPEN, MyBr, AngRadEnd, AngRightNorm, MyGRP)

                ' The end hinge is recomputed and then moved half a connector back along the
                ' reversed axis. This puts the end cursor at the end of the end connector's arm.
                X3 = X2 + Math.Cos(AngRadEnd) * Lconnect * 0.5
                Z3 = Y2 + Math.Sin(AngRadEnd) * Lconnect * 0.5

                X3 += Math.Cos(AngRightNorm) * Lconnect * 0.5
                Z3 += Math.Sin(AngRightNorm) * Lconnect * 0.5
            Else
                ' Without an end connector, the right pieces start at point 2 itself.
                X3 = X2
                Z3 = Y2
            End If


            'draw Transitions on the right
            If RightTransitions.Count Then
                For i As Integer = 0 To RightTransitions.Count - 1
                    If RightTransitions(i).L > 0 Then
                        DrawTransition2D(g, RightTransitions(i), X3, Z3, t, AngRightNorm, MyG, Xo, Yo, MyPEN, MyBr, MyI, True, MyGRP)

                        ' Subtracting along the forward axis moves the end cursor inward toward
                        ' the start.
                        X3 += -RightTransitions(i).L * Math.Cos(AngleNormRad)
                        Z3 += -RightTransitions(i).L * Math.Sin(AngleNormRad)
                    End If
                Next
            End If

            'draw strut section as single (without thicness change y
            If S3D.HYDcomponents.Count <= 1 Then

                ' With zero or one component, a single section fills the whole gap between the two
                ' cursors.
                Dim L1 As Double = Math.Sqrt((Xo1 - X3) ^ 2 + (Zo1 - Z3) ^ 2)

                'Now Draw strut of the proper angle
                DrawStrutSection(g, Xo1, Zo1, L1, t, AngleNormRad, MyG, Xo, Yo, MyPEN, MyBr, MyI, True, MyGRP)

            Else


                ' The pieces are sized from component lengths, not from the distance to X3, Z3.
                ' The walk starts at index 1 because index 0 was used as the jack length, even
                ' when UseJack is False.
                Dim X1W As Double = Xo1
                Dim Z1W As Double = Zo1
                Dim L_of_Strut As Double

                ' Only Type 0 components are drawn, and only they advance the cursor. For
                ' components of lengths 2, 3, 1 and 4 with types 1 to 3 being 0, 1 and 0, pieces
                ' of length 3 and 4 are drawn back to back.
                For i As Integer = 1 To S3D.HYDcomponents.Count - 1
                    'draw cylinder and jacked section only
                    If S3D.HYDcomponents(i).Type = 0 Then
                        L_of_Strut = S3D.HYDcomponents(i).Length
                        DrawStrutSection(g, X1W, Z1W, L_of_Strut, t, AngleNormRad, MyG, Xo, Yo, MyPEN, MyBr, MyI, True, MyGRP)
                        X1W += S3D.HYDcomponents(i).Length * Math.Cos(AngleNormRad)
                        Z1W += S3D.HYDcomponents(i).Length * Math.Sin(AngleNormRad)

                    End If

                Next

            End If

            ' The pen and brush belong to this method and are released after the last piece is
            ' drawn.
            MyBr.Dispose()
            MyPEN.Dispose()
        End Sub
        '--------------RENDERRING------------
        'changes on 24/06/2020 v1.9.7.84 draw connectors "X"

        Public Sub DrawConnector2D(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double,
                                    ByRef X2 As Double, ByVal Xo As Integer, ByVal Yo As Integer,
                                   ByRef MyG As MODgraphs.GraphSetting, ByRef Fcolor As Color, ByRef T As Double,
                                   ByRef MyPEN As Pen, ByRef MyBr As Brush)
            'here drawing of HEAVY connector only



            'first does the beggining
            'draws rectangle
            'com\ponents number

            Dim Ncomp As Integer
            Dim ThickRatio As Double = 0.8
            Dim WidRatio As Double = 0.4
            Dim Lfix As Double
            ' Plate thickness in pixels is T scaled vertically, with a minimum of 1 pixel so thin
            ' plates still show.
            Dim Tcon As Integer = CInt(Math.Max(T * MyG.ScaleY, 1))

            'nothing to draw... -3.2.16 DeepEx XP
            If (StartConnector.Npl_Start = 0 Or StartConnector.Npl_Strut = 0) Then
                StartConnector.Npl_Strut = 2
                StartConnector.Npl_Start = 3
            End If

            If (EndConnector.Npl_Start = 0 Or EndConnector.Npl_Strut = 0) Then
                EndConnector.Npl_Strut = 2
                EndConnector.Npl_Start = 3
            End If
            '
            '
            Dim Ys As Double = Yo + (MyG.Ymax - Z1) * MyG.ScaleY
            ' The stack is centred on Ys. N plates of thickness Tcon with equal gaps span
            ' (2N−1)·Tcon, so the first plate starts Lfix·Tcon above the centre. For N=3, Lfix=2.5
            ' and the plates start at offsets −2.5, −0.5 and 1.5 Tcon.
            Ncomp = StartConnector.Npl_Start
            Lfix = (Ncomp * 2 - 1) / 2
            'CAL START POS Z
            Dim YposS As Integer = Ys - Lfix * Tcon

            'width of connector plates
            Dim Wcon As Integer = Math.Max(Math.Abs(X2 - X1) * MyG.ScaleX, 1) * (0.5 + WidRatio / 2)
            'calculate position for xstart
            'cal start after pos
            Dim TempN1 As Integer = Xo + (X1 - MyG.Xmin) * MyG.ScaleX

            'cal positions and calculate
            'define input for start strut
            'If start before end it makes no change, else if start after end do change
            If (X2 < X1) Then
                ' When point 2 lies left of point 1, the start plates extend leftward from X1.
                ' Their width is 0.7 of the span, so a 100-pixel span gives Wcon=70.
                TempN1 = TempN1 - Wcon

            End If

            'draw start connector
            For n As Integer = 1 To Ncomp
                ' Each plate is filled and then outlined. Stepping by 2·Tcon leaves a gap one
                ' plate thick below each plate.
                g.FillRectangle(MyBr, TempN1, YposS, Wcon, Tcon)
                g.DrawRectangle(MyPEN, TempN1, YposS, Wcon, Tcon)
                YposS = (YposS + 2 * Tcon)
            Next


            'now draws END Connector
            Dim YE As Integer
            'define temp X postion for END section
            'cal start after pos
            TempN1 = Xo + (X1 + (X2 - X1) * (0.5 - WidRatio / 2) - MyG.Xmin) * MyG.ScaleX

            'It no change
            'If start after end  change
            If (X2 < X1) Then
                ' End plates cover the span from 0.3 to 1.0 of the way from X1 to X2, and start
                ' plates cover 0 to 0.7. For a leftward strut, the end plates begin at X2 instead.
                TempN1 = Xo + (X2 - MyG.Xmin) * MyG.ScaleX

            End If

            ' With the default counts, the 2 end plates fall at offsets −1.5 and 0.5 Tcon. These
            ' sit in the gaps between the 3 start plates, so the two stacks interleave where they
            ' overlap.
            Ncomp = EndConnector.Npl_Strut
            Lfix = (Ncomp * 2 - 1) / 2

            YE = Ys - Lfix * Tcon
            For q As Integer = 1 To Ncomp
                g.FillRectangle(MyBr, TempN1, YE, Wcon, Tcon)
                g.DrawRectangle(MyPEN, TempN1, YE, Wcon, Tcon)
                YE = (YE + 2 * Tcon)

            Next

        End Sub

        '
        '-------------------------REDRAWING 2D--------------------------
        'Comments - modified to draw start connector faster for the plans etc
        Public Sub DrawConnector2D_Normal(ByRef g As Drawing.Graphics, ByRef X1 As Double, ByRef Z1 As Double, ByVal Xo As Integer, ByVal Yo As Integer,
                                ByRef MyG As MODgraphs.GraphSetting, ByRef Fcolor As Color, ByRef T As Double, ByRef MyPEN As Pen, ByRef MyBr As Brush, ByRef AngBaseRad As Double, ByRef AngleRad As Double,
                                 ByRef MyGRP As System.Drawing.Drawing2D.GraphicsPath)

            ' The base part is built in its own path so it can be drawn separately and then merged
            ' into MyGRP.
            Dim MyGRP1 As New GraphicsPath
            Dim Tcon As Integer = CInt(Math.Max(T * MyG.ScaleY, 1))
            'change on 16/4/2025 v24.5.17.11 fix error for strut connector 5 rectanges
            Dim ThickRatio As Double = 0.4
            Dim Lconnect1 As Double = Lconnect
            'For normal connector as is
            'T is distance from support so for start connector division by 2
            Dim X(6) As Double
            Dim Y(6) As Double

            ' The seven points outline a tapered base in local coordinates. It spans a full
            ' Lconnect in height at the support face, narrows to 0.4·Lconnect at 0.7·Lconnect out,
            ' and has its hinge at 0.5·Lconnect.
            X(0) = X1
            Y(0) = Z1
            X(1) = X1
            Y(1) = Z1 - Lconnect1 * 0.5
            X(2) = X1 + Lconnect * (0.5 - ThickRatio / 2)
            Y(2) = Y(1)
            X(3) = X(2) + Lconnect * ThickRatio
            Y(3) = Z1 - 0.5 * ThickRatio * Lconnect1
            Y(4) = Z1 + 0.5 * ThickRatio * Lconnect1
            X(4) = X(3)
            X(5) = X(2)
            Y(5) = Z1 + Lconnect1 * 0.5
            X(6) = X(0)
            Y(6) = Y(5)

            ' The base is rotated about the support point (X1, Z1) by the base angle. The hinge
            ' centre is rotated by the same angle further down.
            If AngBaseRad <> 0 Then
                Rotate_CoordinatesMult(X, Y, X1, Z1, AngBaseRad)

            End If

            Dim X11 As Double = X1 + Lconnect * 0.5
            Dim Z11 As Double = Z1

            Dim X1FP As Single
            Dim Y1FP As Single
            Dim KY As Double = MyG.ScaleY
            Dim KX As Double = MyG.ScaleX

            Dim MyPointsFP(X.GetUpperBound(0)) As PointF
            Dim i As Integer
            ' World coordinates are mapped to screen coordinates: X grows from Xmin, and Y is
            ' flipped so that world heights above Ymax fall above Yo.
            For i = 0 To MyPointsFP.GetUpperBound(0)
                X1FP = Xo + (X(i) - MyG.Xmin) * KX
                Y1FP = Yo + (MyG.Ymax - Y(i)) * KY
                MyPointsFP(i).X = X1FP
                MyPointsFP(i).Y = Y1FP
            Next

            MyGRP1.AddPolygon(MyPointsFP)

            'centre of second part follows the base rotation
            If AngBaseRad <> 0 Then
                Rotate_Coordinates(X11, Z11, X1, Z1, AngBaseRad)
            End If

            'start connector goes UP  number 1
            'also obviously positions for second part

            Dim Cx1 As Double = X11
            Dim Cz1 As Double = Z11

            Dim MyGRP2 As New GraphicsPath
            ' The arm mirrors the base. It is full height at 0.5·Lconnect beyond the hinge and
            ' narrows to 0.4·Lconnect at 0.2·Lconnect behind it, so it overlaps the base around
            ' the hinge.
            X(0) = X11 + Lconnect * 0.5
            X(1) = X(0)
            X(2) = X(0) - Lconnect * (0.5 - ThickRatio / 2)
            X(3) = X(2) - Lconnect * ThickRatio
            X(4) = X(3)
            X(5) = X(2)
            X(6) = X(0)
            Y(0) = Z11
            Y(1) = Z11 - Lconnect1 * 0.5
            Y(2) = Y(1)
            Y(3) = Z11 - 0.5 * ThickRatio * Lconnect1
            Y(4) = Z11 + 0.5 * ThickRatio * Lconnect1
            Y(5) = Z11 + Lconnect1 * 0.5
            Y(6) = Y(5)


            ' The arm is rotated about the hinge by the strut angle, which lets it follow the
            ' strut while the base keeps the support's angle.
            If AngleRad <> 0 Then
                Rotate_CoordinatesMult(X, Y, X11, Z11, AngleRad)

            End If

            Dim MyPoints1FP(X.GetUpperBound(0)) As PointF

            For i = 0 To MyPointsFP.GetUpperBound(0)
                X1FP = Xo + (X(i) - MyG.Xmin) * KX
                Y1FP = Yo + (MyG.Ymax - Y(i)) * KY
                MyPoints1FP(i).X = X1FP
                MyPoints1FP(i).Y = Y1FP
            Next

            MyGRP2.AddPolygon(MyPoints1FP)

            ' The arm is drawn first so that the base, drawn afterwards, covers it where the two
            ' overlap.
            g.FillPath(MyBr, MyGRP2)
            g.DrawPath(MyPEN, MyGRP2)

            'Second part g
            g.FillPath(MyBr, MyGRP1)
            g.DrawPath(MyPEN, MyGRP1)

            Dim R As Double = 0.8

            ' The ellipse is centred on the hinge with a diameter of 0.2·Lconnect in each axis's
            ' scale. It is offset by half that diameter to get its top-left corner.
            Dim RotCX As Double = Xo + (Cx1 - MyG.Xmin) * KX - Lconnect * ThickRatio * 0.25 * KX
            Dim RotCY As Double = Yo + (MyG.Ymax - Cz1) * KY - Lconnect * ThickRatio * 0.25 * KY
            Dim RotCw As Double = Lconnect * ThickRatio * 0.5 * KX
            Dim RotCH As Double = Lconnect * ThickRatio * 0.5 * KY
            g.FillEllipse(Brushes.DarkGray, CInt(RotCX), CInt(RotCY), CInt(RotCw), CInt(RotCH))
            g.DrawEllipse(Pens.Black, CInt(RotCX), CInt(RotCY), CInt(RotCw), CInt(RotCH))

            'merges all,,,
            MyGRP.AddPath(MyGRP1, True)
            MyGRP.AddPath(MyGRP2, True)
            MyGRP1.Dispose()
            MyGRP2.Dispose()

        End Sub

    End Class



End Module
End Namespace
