' Draws a vehicle load as an elevation section, tests whether a point falls inside its body,
' converts its units and opens its edit form. DrawSection and Detect build the same plan
' footprint, turned by THETA about (X, Y): a rectangle Width wide that runs from Lstart ahead of
' the reference point to the summed AxleOffset plus Lend behind it. DrawSection maps that
' footprint's horizontal extent and a height band to pixels, while Detect compares it with a point
' and a Y range. Both pick the position set by capping the requested index at the last entry of
' IsActive. ModifyUnits rescales the stored lengths, loads and positions in place, then calls
' GenerateCoordinates on the converted values.
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MOD_Surcharges
    '--VEHICLES---------------------------------------------------------------------------------------------------------
    Partial Public Class Vehicle

        '--VEHICULE ON THE PLAN ----------------------------------------------------------------------------------

        Public Sub DrawSection(ByRef g As System.Drawing.Graphics, ByRef S As Vehicle, ByRef MyN As Integer,
                               ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer,
                               ByRef Xc As Double,
                               ByRef Yc As Double, ByRef MyI As ProjectInformation)

            ' Hatch, pen and solid brush all start with the active-vehicle colours; the block
            ' below swaps them when the chosen position set is inactive.
            Dim MyHatchBrush As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent80,
                                                                        Color.Yellow, Color.OrangeRed)
            Dim MyPen As New System.Drawing.Pen(Color.Red)

            Dim j, Ib As Integer
            Dim x As Double
            Dim Xg() As Integer
            Dim Yg() As Integer
            Dim Xm() As Double
            Dim Ym() As Double
            Dim myfont As Font = New Font("Verdana", 8, FontStyle.Bold)
            Dim MyBrush As New Drawing.SolidBrush(Color.LightGray)
            ' Indices past the last IsActive entry reuse the last position set, so a vehicle keeps
            ' its final place for later steps; only the upper end is capped.
            Ib = Math.Min(MyN, S.IsActive.GetUpperBound(0))
            ' An inactive vehicle gets a light dotted-diamond hatch and a light gray pen. The
            ' brush ends up BlanchedAlmond because the later assignment wins.
            If Not S.IsActive(Ib) Then
                MyHatchBrush.Dispose()
                MyHatchBrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.DottedDiamond,
                                                                       System.Drawing.Color.LightGray, System.Drawing.Color.Empty)
                MyBrush.Color = Color.Black '..for author
                MyPen.Color = Color.LightGray
                MyBrush.Color = Color.BlanchedAlmond
            End If
            '..draw trucks------------------------------------------------------------------------------
            Dim Zmin, Zmax, Xmin, Xmax, Xm1, Xm2, Ym1, Ym2 As Double
            Dim Xg1, Xg2, Yg1, Yg2 As Integer
            Dim MyPath1 As New System.Drawing.Drawing2D.GraphicsPath
            Dim MyPath2 As New System.Drawing.Drawing2D.GraphicsPath
            Dim m As Integer

            ' Types 0 and 2 draw one box over the whole length and type 1 draws two separate
            ' blocks; any other Type draws no body, only the wheels further down.
            Select Case S.Type
                Case 0      'single point load
                    ReDim Xg(3)
                    ReDim Yg(3)
                    ReDim Xm(3)
                    ReDim Ym(3)
                    ' Footprint corners in plan: 0 and 1 are the front corners at Y + Lstart, and
                    ' 2 and 3 are the rear corners.
                    Xm(0) = S.X(Ib) + S.Width * 0.5
                    Ym(0) = S.Y(Ib) + S.Lstart
                    Xm(1) = S.X(Ib) - S.Width * 0.5
                    Ym(1) = Ym(0)
                    x = 0
                    For j = 0 To S.AxleOffset.GetUpperBound(0)
                        x = x + S.AxleOffset(j)
                    Next

                    ' The rear edge sits at Y - sum(AxleOffset) - Lend. With Y = 0, Lstart = 1,
                    ' offsets 3 and 4, and Lend = 1, the corners run from 1 down to 1 - 7 - 1 - 1
                    ' = -8.
                    Ym(2) = Ym(0) - x - S.Lstart - S.Lend
                    Ym(3) = Ym(2)
                    Xm(2) = Xm(1)
                    Xm(3) = Xm(0)


                    ' Z(Ib), WheelDiameter and Height come from this instance rather than S, so
                    ' the drawing is only consistent when S is the instance itself. The body
                    ' starts 0.35 wheel diameters above the base; with Z = 0, diameter 1 and
                    ' Height 3 it spans 0.35 to 3.
                    Zmin = Z(Ib) + 0.35 * WheelDiameter
                    Zmax = Z(Ib) + Height
                    x = S.THETA(Ib) * System.Math.PI / 180
                    ' The corners, the pivot (S.X, S.Y) and THETA converted to radians go to
                    ' Rotate_CoordinatesMult, and the smallest and largest Xm afterwards set the
                    ' horizontal span of the section.
                    Call Mod_Math.Rotate_CoordinatesMult(Xm, Ym, S.X(Ib), S.Y(Ib), x)
                    Xmin = Mod_Math.Array_FindMin(Xm)
                    Xmax = Mod_Math.Array_FindMax(Xm)

                    ' World X to pixels: with MyXo = 50, MyG.Xmin = 0, ScaleX = 20 and an
                    ' unrotated footprint from 8.75 to 11.25, the box spans pixels 225 to 275.
                    Xg1 = Math.Round(MyXo + (Xmin - MyG.Xmin) * MyG.ScaleX)
                    Xg2 = Math.Round(MyXo + (Xmax - MyG.Xmin) * MyG.ScaleX)
                    For j = 0 To 3
                        Xg(j) = Math.Round(MyXo + (Xm(j) - MyG.Xmin) * MyG.ScaleX)
                    Next j
                    ' Screen rows grow downward, so elevation is taken from MyG.Ymax. With MyYo =
                    ' 20, Ymax = 5 and ScaleY = 20, Zmin 0.35 maps to row 113 and Zmax 3 maps to
                    ' row 60.
                    Yg(0) = Math.Round(MyYo + (MyG.Ymax - Zmin) * MyG.ScaleY)
                    Yg(1) = Math.Round(MyYo + (MyG.Ymax - Zmax) * MyG.ScaleY)


                    '------------------------------------------------------------------
                    MyPath1.AddLine(Xg1, Yg(0), Xg2, Yg(0))
                    MyPath1.AddLine(Xg2, Yg(0), Xg2, Yg(1))
                    MyPath1.AddLine(Xg2, Yg(1), Xg1, Yg(1))
                    MyPath1.AddLine(Xg1, Yg(0), Xg1, Yg(0))

                    ' Filling before drawing keeps the pen outline on top of the hatch.
                    g.FillPath(MyHatchBrush, MyPath1)
                    g.DrawPath(MyPen, MyPath1)

                Case 1      'truck with box
                    ReDim Xg(3)
                    ReDim Yg(3)
                    ReDim Xm(3)
                    ReDim Ym(3)
                    Xm(0) = S.X(Ib) + S.Width * 0.5
                    Ym(0) = S.Y(Ib) + S.Lstart
                    Xm(1) = S.X(Ib) - S.Width * 0.5
                    Ym(1) = Ym(0)
                    ' The first block of a type-1 truck is the front part, Lfront long behind the
                    ' front edge at Y + Lstart. With Lstart = 1 and Lfront = 2 it covers Y + 1
                    ' down to Y - 1.
                    Ym(2) = Ym(0) - S.Lfront
                    Ym(3) = Ym(2)
                    Xm(2) = Xm(1)
                    Xm(3) = Xm(0)


                    Zmin = Z(Ib) + 0.35 * WheelDiameter
                    Zmax = Z(Ib) + Height
                    x = S.THETA(Ib) * System.Math.PI / 180
                    Call Mod_Math.Rotate_CoordinatesMult(Xm, Ym, S.X(Ib), S.Y(Ib), x)
                    Xmin = Mod_Math.Array_FindMin(Xm)
                    Xmax = Mod_Math.Array_FindMax(Xm)

                    Xg1 = Math.Round(MyXo + (Xmin - MyG.Xmin) * MyG.ScaleX)
                    Xg2 = Math.Round(MyXo + (Xmax - MyG.Xmin) * MyG.ScaleX)
                    For j = 0 To 3
                        Xg(j) = Math.Round(MyXo + (Xm(j) - MyG.Xmin) * MyG.ScaleX)
                    Next j
                    Yg(0) = Math.Round(MyYo + (MyG.Ymax - Zmin) * MyG.ScaleY)
                    Yg(1) = Math.Round(MyYo + (MyG.Ymax - Zmax) * MyG.ScaleY)


                    '------------------------------------------------------------------
                    MyPath1.AddLine(Xg1, Yg(0), Xg2, Yg(0))
                    MyPath1.AddLine(Xg2, Yg(0), Xg2, Yg(1))
                    MyPath1.AddLine(Xg2, Yg(1), Xg1, Yg(1))
                    MyPath1.AddLine(Xg1, Yg(0), Xg1, Yg(0))

                    g.FillPath(MyHatchBrush, MyPath1)
                    g.DrawPath(MyPen, MyPath1)
                    g.FillPath(MyHatchBrush, MyPath1)
                    g.DrawPath(MyPen, MyPath1)
                    ' The path is cleared so that the rear block below is not added to the front
                    ' outline already drawn.
                    MyPath1.Reset()


                    x = 0
                    For j = 0 To S.AxleOffset.GetUpperBound(0)
                        x = x + S.AxleOffset(j)
                    Next


                    Xm(0) = S.X(Ib) + S.Width * 0.5
                    ' The rear block is Ltract long and ends at Y - sum(AxleOffset) - Lend. With
                    ' offsets summing to 7, Lend = 1 and Ltract = 3, it covers Y - 5 down to Y -
                    ' 8.
                    Ym(0) = S.Y(Ib) - x + S.Ltract - S.Lend
                    Xm(1) = S.X(Ib) - S.Width * 0.5
                    Ym(1) = Ym(0)

                    Ym(2) = S.Y(Ib) - x - S.Lend
                    Ym(3) = Ym(2)
                    Xm(2) = Xm(1)
                    Xm(3) = Xm(0)


                    Zmin = Z(Ib) + 0.35 * WheelDiameter
                    Zmax = Z(Ib) + Height
                    x = S.THETA(Ib) * System.Math.PI / 180
                    Call Mod_Math.Rotate_CoordinatesMult(Xm, Ym, S.X(Ib), S.Y(Ib), x)
                    Xmin = Mod_Math.Array_FindMin(Xm)
                    Xmax = Mod_Math.Array_FindMax(Xm)

                    Xg1 = Math.Round(MyXo + (Xmin - MyG.Xmin) * MyG.ScaleX)
                    Xg2 = Math.Round(MyXo + (Xmax - MyG.Xmin) * MyG.ScaleX)
                    For j = 0 To 3
                        Xg(j) = Math.Round(MyXo + (Xm(j) - MyG.Xmin) * MyG.ScaleX)
                    Next j
                    Yg(0) = Math.Round(MyYo + (MyG.Ymax - Zmin) * MyG.ScaleY)
                    Yg(1) = Math.Round(MyYo + (MyG.Ymax - Zmax) * MyG.ScaleY)


                    '------------------------------------------------------------------
                    MyPath1.AddLine(Xg1, Yg(0), Xg2, Yg(0))
                    MyPath1.AddLine(Xg2, Yg(0), Xg2, Yg(1))
                    MyPath1.AddLine(Xg2, Yg(1), Xg1, Yg(1))
                    MyPath1.AddLine(Xg1, Yg(0), Xg1, Yg(0))

                    g.FillPath(MyHatchBrush, MyPath1)
                    g.DrawPath(MyPen, MyPath1)


                Case 2      'multi-point load
                    ReDim Xg(3)
                    ReDim Yg(3)
                    ReDim Xm(3)
                    ReDim Ym(3)
                    Xm(0) = S.X(Ib) + S.Width * 0.5
                    Ym(0) = S.Y(Ib) + S.Lstart
                    Xm(1) = S.X(Ib) - S.Width * 0.5
                    Ym(1) = Ym(0)
                    x = 0
                    For j = 0 To S.AxleOffset.GetUpperBound(0)
                        x = x + S.AxleOffset(j)
                    Next

                    Ym(2) = Ym(0) - x - S.Lstart - S.Lend
                    Ym(3) = Ym(2)
                    Xm(2) = Xm(1)
                    Xm(3) = Xm(0)


                    Zmin = Z(Ib) + 0.35 * WheelDiameter
                    Zmax = Z(Ib) + Height
                    x = S.THETA(Ib) * System.Math.PI / 180
                    Call Mod_Math.Rotate_CoordinatesMult(Xm, Ym, S.X(Ib), S.Y(Ib), x)
                    Xmin = Mod_Math.Array_FindMin(Xm)
                    Xmax = Mod_Math.Array_FindMax(Xm)

                    Xg1 = Math.Round(MyXo + (Xmin - MyG.Xmin) * MyG.ScaleX)
                    Xg2 = Math.Round(MyXo + (Xmax - MyG.Xmin) * MyG.ScaleX)
                    For j = 0 To 3
                        Xg(j) = Math.Round(MyXo + (Xm(j) - MyG.Xmin) * MyG.ScaleX)
                    Next j
                    Yg(0) = Math.Round(MyYo + (MyG.Ymax - Zmin) * MyG.ScaleY)
                    Yg(1) = Math.Round(MyYo + (MyG.Ymax - Zmax) * MyG.ScaleY)


                    '------------------------------------------------------------------
                    MyPath1.AddLine(Xg1, Yg(0), Xg2, Yg(0))
                    MyPath1.AddLine(Xg2, Yg(0), Xg2, Yg(1))
                    MyPath1.AddLine(Xg2, Yg(1), Xg1, Yg(1))
                    MyPath1.AddLine(Xg1, Yg(0), Xg1, Yg(0))

                    g.FillPath(MyHatchBrush, MyPath1)
                    g.DrawPath(MyPen, MyPath1)




                    g.FillPath(MyHatchBrush, MyPath1)
                    g.DrawPath(MyPen, MyPath1)
            End Select

            ' The heading is recomputed here so the wheel code has it in radians whichever branch
            ' ran, including a Type with no case.
            x = S.THETA(Ib) * System.Math.PI / 180
            ' Active vehicles switch to a dark gray pen and light gray brush for the wheels;
            ' inactive ones keep the light colours chosen above.
            If S.IsActive(Ib) Then
                MyPen.Color = Color.DarkGray
                MyBrush.Color = Color.LightGray
            End If


            '--wheel section------------------------------------------------------------------------------------------
            For m = 0 To S.AxleOffset.GetUpperBound(0)
                ' xA, yA and zA are indexed by axle, side (0 or 1) and position set. IsTandem,
                ' AxleWidth, xA, yA and zA must therefore cover every axle counted by AxleOffset.
                If Not S.IsTandem(m) Then
                    ' The axle is drawn as a crimson bar AxleWidth long and a tenth of a wheel
                    ' diameter thick. It is centred between the two wheels at half a diameter
                    ' above the wheel base, which is the axle height.
                    Call MOD_Draw2DPlan.DrawPlan_Rect(g, S.AxleWidth(m), S.WheelDiameter * 0.1,
                                           0.5 * (S.xA(m, 0, Ib) + S.xA(m, 1, Ib)), S.zA(m, 0, Ib) + 0.5 * S.WheelDiameter, 0,
                                           MyG,
                                           MyXo, MyYo, MyPen, System.Drawing.Brushes.Crimson)

                    Call Draw_WheelSection(g, S.WheelDiameter, S.WheelThick, 0.65 * S.WheelDiameter, S.xA(m, 0, Ib),
                                           S.yA(m, 0, Ib), S.zA(m, 0, Ib), x, MyG, MyXo, MyYo, MyPen, MyBrush)
                    Call Draw_WheelSection(g, S.WheelDiameter, S.WheelThick, 0.65 * S.WheelDiameter, S.xA(m, 1, Ib),
                                           S.yA(m, 1, Ib), S.zA(m, 1, Ib), x, MyG, MyXo, MyYo, MyPen, MyBrush)

                Else
                    ' A tandem splits each side's wheel into two, shifted by ±0.6 WheelThick along
                    ' the heading. With WheelThick = 0.3 and THETA = 0, the wheels sit 0.18 either
                    ' side in X with Y unchanged.
                    Xm(0) = S.xA(m, 0, Ib) + 0.6 * S.WheelThick * System.Math.Cos(x)
                    Ym(0) = S.yA(m, 0, Ib) + 0.6 * S.WheelThick * System.Math.Sin(x)

                    Xm(1) = S.xA(m, 0, Ib) - 0.6 * S.WheelThick * System.Math.Cos(x)
                    Ym(1) = S.yA(m, 0, Ib) - 0.6 * S.WheelThick * System.Math.Sin(x)

                    Xm(2) = S.xA(m, 1, Ib) + 0.6 * S.WheelThick * System.Math.Cos(x)
                    Ym(2) = S.yA(m, 1, Ib) + 0.6 * S.WheelThick * System.Math.Sin(x)

                    Xm(3) = S.xA(m, 1, Ib) - 0.6 * S.WheelThick * System.Math.Cos(x)
                    Ym(3) = S.yA(m, 1, Ib) - 0.6 * S.WheelThick * System.Math.Sin(x)


                    Call MOD_Draw2DPlan.DrawPlan_Rect(g, S.AxleWidth(m), S.WheelDiameter * 0.1,
                                           0.5 * (S.xA(m, 0, Ib) + S.xA(m, 1, Ib)), S.zA(m, 0, Ib) + 0.5 * S.WheelDiameter,
                                           0, MyG,
                                           MyXo, MyYo, MyPen, System.Drawing.Brushes.Crimson)


                    ' All four tandem wheels use side 0's zA for their height.
                    For j = 0 To 3
                        Call Draw_WheelSection(g, S.WheelDiameter, S.WheelThick, 0.65 * S.WheelDiameter, Xm(j), Ym(j),
                                               S.zA(m, 0, Ib), x, MyG, MyXo, MyYo, MyPen, MyBrush)
                    Next j
                End If
            Next

            ' Only the objects created here are disposed; Brushes.Crimson is a shared stock brush
            ' and is left alone.
            MyPath1.Dispose()
            MyPath2.Dispose()
            MyHatchBrush.Dispose()
            MyBrush.Dispose()
            MyPen.Dispose()
            myfont.Dispose()

        End Sub



        ''' <summary>
        ''' Scales in place, so calling it twice applies the factors twice. Lengths multiply by U.L
        ''' and loads by U.F; for example, Width 1.25 with U.L = 2 becomes 2.5.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            Dim j As Integer
            WheelDiameter *= U.L
            WheelThick *= U.L
            Width *= U.L
            Height *= U.L
            Lend *= U.L
            Lstart *= U.L
            Ltract *= U.L
            Lfront *= U.L
            ' AxleWidth and AxleOffset use AxleLoad's bound. If an array is missing or shorter,
            ' the exception ends this loop silently and leaves the remaining entries unscaled.
            Try
                For j = 0 To AxleLoad.GetUpperBound(0)
                    AxleLoad(j) *= U.F
                    AxleWidth(j) *= U.L
                    AxleOffset(j) *= U.L
                Next j
            Catch ex As Exception

            End Try
            ' Y and Z share X's bound, with the same silent stop when they are shorter or missing.
            Try
                For j = 0 To X.GetUpperBound(0)
                    X(j) *= U.L
                    Y(j) *= U.L
                    Z(j) *= U.L
                Next j
            Catch ex As Exception

            End Try
            '..round values
            If DoRound = True Then
                ' U.rL and U.rF are decimal counts for Math.Round, which uses banker's rounding
                ' (2.5 at 0 decimals gives 2). A count outside 0 to 15 throws on these scalar
                ' lines, which have no Try.
                WheelDiameter = Math.Round(WheelDiameter, U.rL)
                WheelThick = Math.Round(WheelThick, U.rL)
                Width = Math.Round(Width, U.rL)
                Height = Math.Round(Height, U.rL)
                Lend = Math.Round(Lend, U.rL)
                Lstart = Math.Round(Lstart, U.rL)
                Ltract = Math.Round(Ltract, U.rL)
                Lfront = Math.Round(Lfront, U.rL)
                Try
                    For j = 0 To AxleLoad.GetUpperBound(0)
                        AxleLoad(j) = Math.Round(AxleLoad(j), U.rF)
                        AxleWidth(j) = Math.Round(AxleWidth(j), U.rL)
                        AxleOffset(j) = Math.Round(AxleOffset(j), U.rL)
                    Next j
                Catch ex As Exception

                End Try
                Try
                    For j = 0 To X.GetUpperBound(0)
                        X(j) = Math.Round(X(j), U.rL)
                        Y(j) = Math.Round(Y(j), U.rL)
                        Z(j) = Math.Round(Z(j), U.rL)
                    Next j
                Catch ex As Exception

                End Try
            End If
            ' GenerateCoordinates runs after scaling and rounding, so it sees the converted
            ' values; any exception it raises is ignored.
            Try
                Call GenerateCoordinates()
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' The parameters X and Z hide this class's X and Z arrays, so the vehicle position is read
        ''' through S. The result is True only when Z lies within the body height, X within the
        ''' rotated footprint's X span, and the footprint's Y span overlaps [Ymin, Ymax].
        ''' </summary>
        Public Function Detect(ByRef S As MOD_Surcharges.Vehicle, ByRef MyN As Integer, ByRef X As Double,
                               ByRef Z As Double,
                               ByRef Ymin As Double, ByRef Ymax As Double) As Boolean
            ' Nothing converts to False for a Boolean, so the early exits below all return False.
            Detect = Nothing
            Dim Zmin, Zmax As Double
            Dim j, Ib As Integer
            Ib = Math.Min(S.IsActive.GetUpperBound(0), MyN)
            Zmin = S.Z(Ib)
            Zmax = Zmin + S.Height
            ' Bounds are inclusive: a point exactly at the base or the top still passes. The base
            ' here is Z(Ib) itself, without the wheel clearance used when drawing.
            If Z > Zmax Or Z < Zmin Then
                Exit Function
            Else
                Detect = False
            End If


            Dim Xm(3) As Double
            Dim Ym(3) As Double
            Dim Ymaxi, Ymini, Xmin, Xmax As Double
            Dim Angle As Double


            Xm(0) = S.X(Ib) + S.Width * 0.5
            Ym(0) = S.Y(Ib) + S.Lstart
            Xm(1) = S.X(Ib) - S.Width * 0.5
            Ym(1) = Ym(0)
            Angle = 0
            For j = 0 To S.AxleOffset.GetUpperBound(0)
                Angle += S.AxleOffset(j)
            Next

            ' Angle first holds the summed axle offsets, so this is the same footprint as drawing
            ' types 0 and 2, before it is reused for the heading.
            Ym(2) = Ym(0) - Angle - S.Lstart - S.Lend
            Ym(3) = Ym(2)
            Xm(2) = Xm(1)
            Xm(3) = Xm(0)


            Angle = S.THETA(Ib) * System.Math.PI / 180
            Call Mod_Math.Rotate_CoordinatesMult(Xm, Ym, S.X(Ib), S.Y(Ib), Angle)

            Xmax = Mod_Math.Array_FindMax(Xm)
            Xmin = Mod_Math.Array_FindMin(Xm)
            ' Only the X span of the rotated corners is tested against the point, not the tilted
            ' outline itself.
            If X < Xmin Or X > Xmax Then Exit Function

            Ymaxi = Mod_Math.Array_FindMax(Ym)
            Ymini = Mod_Math.Array_FindMin(Ym)
            ' Overlap test: the point's Y range [Ymin, Ymax] misses the footprint only when it
            ' lies wholly beyond either end; touching ends count as inside.
            If Ymini > Ymax Then Exit Function
            If Ymaxi < Ymin Then Exit Function

            Detect = True

        End Function
        ''' <summary>
        ''' Builds the vehicle form for Index with 0 as the second argument; any exception during
        ''' construction is discarded.
        ''' </summary>
        Public Sub LaunchEdit(ByVal Index As Integer)

            Try
                Dim Fr As New FRM_Vehicles(Index, 0)

            Catch ex As Exception
            End Try
        End Sub
    End Class

End Module
End Namespace
