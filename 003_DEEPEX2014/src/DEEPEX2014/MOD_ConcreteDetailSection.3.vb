' Builds the geometry of shear reinforcement for a concrete section and draws the section, its
' bars and its beams. The rectangular and circular setters fill a RebarShear's POS node list. The
' two PositionInternal routines read the positioned bars in MyRB, find the top and bottom rows,
' and add one inner rectangular stirrup through AddNewShearReinforcementRectVertical or
' AddNewShearReinforcementRectHorizontal. The SetDrawScale functions fit the outline of
' MyPoly.polygons(1) into a pixel area and write the visible model window into MyG. Draw and the
' DrawRotatedPlan routines then use that window, or a rotation angle and reference point, to map
' model coordinates to screen pixels.
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
    Partial Public Class ConcreteDetailedSection
        ''' <summary>
        ''' Makes a closed four-node stirrup. S1 and S2 are opposite corners, and the result is
        ''' POS(0)=S1, POS(1)=(S1.x,S2.y), POS(2)=S2, POS(3)=(S2.x,S1.y). The corners are then moved
        ''' inward. For example, S1=(0,0), S2=(300,500), OffsetTop=30 and OffsetBot=40 give (40,30),
        ''' (40,460), (260,460) and (260,30).
        ''' </summary>
        Sub SetShearReinforcementRect(ByRef RV As RebarShear, ByRef S1 As sNodeCl, ByRef S2 As sNodeCl, ByRef R As Rebar, ByRef OffsetTop As Double, ByRef OffsetBot As Double)
            Dim I As Integer
            Dim O As Double

            RV.IsCircular = False
            ReDim RV.POS(3)
            For I = 0 To RV.POS.GetUpperBound(0) : RV.POS(I) = New sNodeCl : Next

            ' Both sides take the larger offset, so the stirrup's side cover is the same on the
            ' left and right.
            O = Math.Max(OffsetBot, OffsetTop)

            RV.POS(0) = S1.clone
            RV.POS(1) = RV.POS(0).clone
            RV.POS(1).y = S2.y
            RV.POS(2) = S2.clone
            RV.POS(3) = S2.clone()
            RV.POS(3).y = S1.y


            ' Nodes on S1's side move +O in x and nodes on S2's side move -O. This shrinks the
            ' shape only when S1.x is less than S2.x.
            RV.POS(0).x += O
            RV.POS(1).x += O
            RV.POS(2).x -= O
            RV.POS(3).x -= O

            ' Nodes at S1's y gain OffsetTop and nodes at S2's y lose OffsetBot.
            RV.POS(0).y += OffsetTop
            RV.POS(1).y -= OffsetBot
            RV.POS(2).y -= OffsetBot
            RV.POS(3).y += OffsetTop


            RV.RB = R
        End Sub

        ''' <summary>
        ''' Places nDIV nodes evenly on a circle of radius DIAM/2 around (Xo,Yo), starting at angle
        ''' zero on the +x axis and going counter-clockwise. For example, DIAM=200 and nDIV=4 give
        ''' roughly (Xo+100,Yo), (Xo,Yo+100), (Xo-100,Yo) and (Xo,Yo-100).
        ''' </summary>
        Sub SetShearReinforcementCircular(ByRef RV As RebarShear, ByRef R As Rebar, ByRef DIAM As Double, ByRef nDIV As Integer, ByRef Xo As Double, ByRef Yo As Double)
            Dim I As Integer
            Dim TH As Double
            Dim DX As Double
            DX = DIAM / 2
            ReDim RV.POS(nDIV - 1)
            For I = 0 To nDIV - 1
                RV.POS(I) = New sNodeCl
            Next
            For I = 0 To nDIV - 1
                ' The angle step is 2π/nDIV, so the last node falls one step short of closing the
                ' circle.
                TH = I * 2 * Math.PI / nDIV
                RV.POS(I).x = Xo + DX * Math.Cos(TH)
                RV.POS(I).y = Yo + DX * Math.Sin(TH)
            Next
            RV.RB = R
        End Sub
        ''' <summary>
        ''' Adds an inner vertical stirrup whose two legs sit on interior bars of the top or bottom
        ''' bar row. When MyRB is Nothing, it falls back to a stirrup over the web bounds passed in.
        ''' </summary>
        Sub PositionInternalShearReinforcementLegs(ByRef S As ConcreteSection, ByVal cbase As Double, ByRef XwebL As Double, ByRef XwebR As Double, ByRef YwebTop As Double, ByRef YwebBot As Double)
            Dim I As Integer
            Dim Xmin As Double, Xmax As Double
            Dim Ymin As Double, Ymax As Double

            Dim XboxL As Double, XboxR As Double

            Dim BoxW As Boolean

            Dim NXR As Integer, NXL As Integer
            Dim S1 As Double, S2 As Double
            Dim dxLR As Double, dxHR As Double
            Dim YH As Double, YL As Double
            'find the bottom rebar bar group


            If MyRB IsNot Nothing Then

                Xmin = MyRB(I).X
                Ymax = MyRB(I).Y
                Xmax = Xmin
                Ymin = Ymax

                For I = 1 To MyRB.GetUpperBound(0)
                    Xmin = Math.Min(Xmin, MyRB(I).X)
                    Xmax = Math.Max(Xmax, MyRB(I).X)
                    Ymax = Math.Max(Ymax, MyRB(I).Y)
                    Ymin = Math.Min(Ymin, MyRB(I).Y)
                Next


                ' A bar belongs to a row when its Y is within ±1 model unit of that row's level.
                Dim bs As Double = 1 'assume this is the base section
                YH = (Ymax)
                YL = (Ymin)

                'first get extreme beam size
                XboxL = 1000000
                XboxR = -1000000
                Dim BsXL2 As Double = XboxL
                Dim BsXR2 As Double = XboxR


                ' XboxL/XboxR end up as the x-extent of the top row (Y near YH), and BsXL2/BsXR2
                ' as the x-extent of the bottom row (Y near YL).
                For I = 0 To MyRB.GetUpperBound(0)
                    If MyRB(I).Y <= YH + bs And MyRB(I).Y >= YH - bs Then
                        XboxL = Math.Min(XboxL, MyRB(I).X)
                        XboxR = Math.Max(XboxR, MyRB(I).X)
                    End If
                    If MyRB(I).Y <= YL + bs And MyRB(I).Y >= YL - bs Then
                        BsXL2 = Math.Min(BsXL2, MyRB(I).X)
                        BsXR2 = Math.Max(BsXR2, MyRB(I).X)
                    End If
                Next

                'count
                For I = 0 To MyRB.GetUpperBound(0)
                    If MyRB(I).Y <= YH + bs And MyRB(I).Y >= YH - bs Then
                        If Math.Round(MyRB(I).X, 3) > Math.Round(XboxL, 3) And Math.Round(MyRB(I).X, 3) < Math.Round(XboxR, 3) Then
                            NXR = NXR + 1
                        End If
                    End If
                    If MyRB(I).Y <= YL + bs And MyRB(I).Y >= YL - bs Then
                        If Math.Round(MyRB(I).X, 3) > Math.Round(BsXL2, 3) And Math.Round(MyRB(I).X, 3) < Math.Round(BsXR2, 3) Then
                            NXL = NXL + 1
                        End If
                    End If
                Next

                ' With at most one interior bar in each row, no inner stirrup is added.
                If NXL <= 1 And NXR <= 1 Then Exit Sub
                ' dxLR is the top-row width and dxHR the bottom-row width. Each is divided into
                ' NXR+1 or NXL+1 equal spaces, which treats the bars as evenly spaced.
                dxLR = XboxR - XboxL
                dxHR = BsXR2 - BsXL2

                BoxW = False
                ' With "/" as floating division, an even count puts the legs on the two middle
                ' interior bars. For example, NXR=2 with width w gives legs at w/3 and 2w/3. An
                ' odd count is shifted half a space outward so the legs straddle the middle bar.
                ' For example, NXR=3 gives 0.375w-0.125w=0.25w and 0.75w, which are the first and
                ' third interior bars.
                If NXR > 1 Then
                    dxLR = dxLR / (NXR + 1)
                    S2 = XboxL + dxLR * Math.Max(NXR / 2, 1)
                    S1 = XboxR - dxLR * Math.Max(NXR / 2, 1)
                    If Not IsEven(NXR) Then
                        S2 = S2 - dxLR / 2
                        S1 = S1 + dxLR / 2
                    End If
                    BoxW = True
                End If
                If NXL > 1 Then
                    If Not BoxW Then
                        dxHR = dxHR / (NXL + 1)
                        S2 = (BsXL2 + dxHR * Math.Max(NXL / 2, 1))
                        S1 = (BsXR2 - dxHR * Math.Max(NXL / 2, 1))
                        If Not IsEven(NXL) Then
                            S2 = S2 - dxHR / 2
                            S1 = S1 + dxHR / 2
                        End If
                    Else
                        dxHR = dxHR / (NXL + 1)
                        S2 = Math.Max(BsXL2 + dxHR * Math.Max(NXL / 2, 1), S2)
                        S1 = Math.Min(BsXR2 - dxHR * Math.Max(NXL / 2, 1), S1)
                    End If

                End If
                ' S2 is the left leg and S1 the right one. The stirrup runs from the top row level
                ' YH down to the bottom row level YL.
                AddNewShearReinforcementRectVertical(S2, S1, YH, YL, S.Rv, 0)
            Else
                AddNewShearReinforcementRectVertical(XwebL, XwebR, YwebTop, YwebBot, S.Rv, 0)


            End If
        End Sub

        ''' <summary>
        ''' Horizontal counterpart of PositionInternalShearReinforcementLegs. It counts interior
        ''' bars in the vertical columns at the left and right ends of the bottom row and adds a
        ''' horizontal inner stirrup. Nothing is added when MyRB is Nothing.
        ''' </summary>
        Sub PositionInternalHorizontalShearReinforcementLegs(ByRef S As ConcreteSection, ByVal cbase As Double, ByRef XwebL As Double, ByRef XwebR As Double, ByRef YwebTop As Double, ByRef YwebBot As Double)


            Dim I As Integer
            Dim Xmin As Double, Xmax As Double
            Dim Ymin As Double, Ymax As Double

            Dim XboxL As Double, XboxR As Double

            Dim BoxW As Boolean

            Dim NXR As Integer, NXL As Integer
            Dim S1 As Double, S2 As Double
            Dim dxLR As Double, dxHR As Double
            Dim YH As Double, YL As Double
            'find the bottom rebar bar group


            If MyRB IsNot Nothing Then

                Xmin = MyRB(I).X
                Ymax = MyRB(I).Y
                Xmax = Xmin
                Ymin = Ymax

                For I = 1 To MyRB.GetUpperBound(0)
                    Xmin = Math.Min(Xmin, MyRB(I).X)
                    Xmax = Math.Max(Xmax, MyRB(I).X)
                    Ymax = Math.Max(Ymax, MyRB(I).Y)
                    Ymin = Math.Min(Ymin, MyRB(I).Y)
                Next


                Dim bs As Double = 1 'assume this is the base section
                YH = (Ymax)
                YL = (Ymin)

                'first get extreme beam size
                XboxL = 1000000
                XboxR = -1000000
                Dim BsXL2 As Double = XboxL
                Dim BsXR2 As Double = XboxR


                For I = 0 To MyRB.GetUpperBound(0)
                    If MyRB(I).Y <= YH + bs And MyRB(I).Y >= YH - bs Then
                        XboxL = Math.Min(XboxL, MyRB(I).X)
                        XboxR = Math.Max(XboxR, MyRB(I).X)
                    End If
                    If MyRB(I).Y <= YL + bs And MyRB(I).Y >= YL - bs Then
                        BsXL2 = Math.Min(BsXL2, MyRB(I).X)
                        BsXR2 = Math.Max(BsXR2, MyRB(I).X)
                    End If
                Next

                'count
                For I = 0 To MyRB.GetUpperBound(0)
                    ' NXR counts bars in the column near the bottom row's left end (BsXL2) that
                    ' lie strictly between YL and YH. NXL does the same for the column near the
                    ' bottom row's right end (BsXR2).
                    If MyRB(I).X <= BsXL2 + bs And MyRB(I).X >= BsXL2 - bs Then

                        If Math.Round(MyRB(I).Y, 3) > Math.Round(YL, 3) And Math.Round(MyRB(I).Y, 3) < Math.Round(YH, 3) Then
                            NXR = NXR + 1
                        End If
                    End If
                    If MyRB(I).X <= BsXR2 + bs And MyRB(I).X >= BsXR2 - bs Then

                        If Math.Round(MyRB(I).Y, 3) > Math.Round(YL, 3) And Math.Round(MyRB(I).Y, 3) < Math.Round(YH, 3) Then
                            NXL = NXL + 1
                        End If
                    End If
                Next

                If NXR <= 1 And NXL <= 1 Then Exit Sub
                ' Both spans are the full height between the outer rows, so only the counts differ
                ' between the two columns.
                dxLR = YH - (YL)
                dxHR = (YH) - YL

                BoxW = False
                If NXR > 1 Then
                    dxLR = dxLR / (NXR + 1)
                    ' S2 is the upper leg and S1 the lower one. For example, NXR=3 over a 600
                    ' height gives a spacing of 150, so S2=YH-225+75=YH-150 and S1=YL+150. These
                    ' sit on the first and third interior bars at YL+150, YL+300 and YL+450.
                    S2 = (YH) - dxLR * Math.Max(NXR / 2, 1)
                    S1 = YL + dxLR * Math.Max(NXR / 2, 1)
                    If Not IsEven(NXR) Then
                        S2 = S2 + dxLR / 2
                        S1 = S1 + -dxLR / 2
                    End If
                    BoxW = True
                End If
                If NXL > 1 Then
                    If Not BoxW Then
                        dxHR = dxHR / (NXL + 1)
                        S2 = (YH) - dxHR * Math.Max(NXL / 2, 1)
                        S1 = YL + dxHR * Math.Max(NXL / 2, 1)
                        If Not IsEven(NXL) Then
                            S2 = S2 + dxHR / 2
                            S1 = S1 + -dxHR / 2
                        End If
                    Else

                        dxHR = dxHR / (NXL + 1)

                        ' Here the higher upper leg and the lower lower leg are kept, so the wider
                        ' of the two candidate spans wins, unlike the vertical routine.
                        S2 = System.Math.Max((YH) - dxHR * Math.Max(NXL / 2, 1), S2)
                        S1 = Math.Min(YL + dxHR * Math.Max(NXL / 2, 1), S1)
                    End If


                End If
                ' The stirrup spans x from the top row's left end to the bottom row's right end.
                ' The last argument is the D of S.RSleft(0).R, so RSleft must have at least one
                ' entry.
                AddNewShearReinforcementRectHorizontal(XboxL, BsXR2, S2, S1, S.Rv, S.RSleft(0).R.D)
            Else

            End If

        End Sub

        ''' <summary>
        ''' Fits the bounding box of MyPoly.polygons(1) into a W by H pixel area with 80 pixels of
        ''' padding and returns pixels per model unit. It centres the box by writing the visible
        ''' model window into MyG. For example, a box 0..1000 by 0..500 with H=400, W=600 and
        ''' Xo=Yo=20 gives SCL=min(0.6,0.5)=0.5, Top=650, Left=-100, Bottom=-150 and Right=1100.
        ''' </summary>
        Function SetDrawScale_Slab(ByRef Xo As Integer, ByRef Yo As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyG As MODprojectInfo.ProjectInformation) As Double

            Dim MAX As sNodeCl
            Dim min As sNodeCl

            MAX = MyPoly.armax(MyPoly.polygons(1).vertex)
            min = MyPoly.armin(MyPoly.polygons(1).vertex)
            Dim dx As Double
            Dim dy As Double
            dx = 1 * (MAX.x - min.x)
            dy = 1 * (MAX.y - min.y)
            Dim Pad As Double
            Pad = 80

            Dim SCL As Double
            ' H is reduced by Xo and W by Yo here. If dy is zero and the numerator is positive,
            ' that ratio is +Infinity, so the width term decides.
            SCL = Math.Min((H - Xo - Pad) / dy, (W - Yo - Pad) / dx)

            ' If the padded fit gives zero, the fallback is the larger unpadded ratio, and as a
            ' last resort a scale of 1.
            If SCL = 0 Then SCL = Math.Max(H / dy, W / dx)
            If SCL = 0 Then SCL = 1

            ' Top and Left are half the pixel area, converted to model units, away from the box
            ' centre. Bottom and Right are then one full area height or width away.
            MyG.Top = (MAX.y + min.y) * 0.5 + 0.5 * H / SCL
            MyG.Left = (MAX.x + min.x) / 2 - 0.5 * W / SCL
            MyG.Bottom = MyG.Top - H / SCL
            MyG.Right = MyG.Left + W / SCL
            Return SCL
        End Function


        ''' <summary>
        ''' Same fitting as SetDrawScale_Slab. For a steel section, the box also covers
        ''' PolyBeams(0).polygons(1) and the initial coordinates of a new sNodeCl. Any failure
        ''' reading the concrete outline is swallowed, and those new nodes are used in its place.
        ''' </summary>
        Function SetDrawScale(ByRef Xo As Integer, ByRef Yo As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyG As MODprojectInfo.ProjectInformation) As Double

            Dim MAX As New sNodeCl
            Dim min As New sNodeCl

            If Type = eSectionType.Steelsection Then
                MAX.x = Math.Max(MAX.x, MyPoly.armax(PolyBeams(0).polygons(1).vertex).x)
                MAX.y = Math.Max(MAX.y, MyPoly.armax(PolyBeams(0).polygons(1).vertex).y)
                min.x = Math.Min(min.x, MyPoly.armin(PolyBeams(0).polygons(1).vertex).x)
                min.y = Math.Min(min.y, MyPoly.armin(PolyBeams(0).polygons(1).vertex).y)
                Dim MAXA As New sNodeCl
                Dim minA As New sNodeCl
                Try
                    MAXA = MyPoly.armax(MyPoly.polygons(1).vertex)
                    minA = MyPoly.armin(MyPoly.polygons(1).vertex)
                Catch ex As Exception
                End Try

                MAX.x = Math.Max(MAXA.x, MAX.x)
                MAX.y = Math.Max(MAXA.y, MAX.y)
                min.x = Math.Min(minA.x, min.x)
                min.y = Math.Min(minA.y, min.y)
            Else
                Try
                    MAX = MyPoly.armax(MyPoly.polygons(1).vertex)
                    min = MyPoly.armin(MyPoly.polygons(1).vertex)
                Catch ex As Exception
                End Try
            End If
            Dim dx As Double
            Dim dy As Double
            dx = 1 * (MAX.x - min.x)
            dy = 1 * (MAX.y - min.y)
            Dim Pad As Double
            Pad = 80

            Dim SCL As Double
            SCL = Math.Min((H - Xo - Pad) / dy, (W - Yo - Pad) / dx)

            If SCL = 0 Then SCL = Math.Max(H / dy, W / dx)
            If SCL = 0 Then SCL = 1

            MyG.Top = (MAX.y + min.y) * 0.5 + 0.5 * H / SCL
            MyG.Left = (MAX.x + min.x) / 2 - 0.5 * W / SCL
            MyG.Bottom = MyG.Top - H / SCL
            MyG.Right = MyG.Left + W / SCL
            Return SCL
        End Function

        ''' <summary>
        ''' Variant that takes the padding from OFFset1 and reduces H by Yo and W by Xo. It sets
        ''' only MyG.Top and MyG.Left and leaves Bottom and Right as they were.
        ''' </summary>
        Function SetDrawScale(ByRef Xo As Integer, ByRef Yo As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyG As MODprojectInfo.ProjectInformation, ByRef OFFset1 As Integer) As Double

            Dim MAX As sNodeCl
            Dim min As sNodeCl

            MAX = MyPoly.armax(MyPoly.polygons(1).vertex)
            min = MyPoly.armin(MyPoly.polygons(1).vertex)
            Dim dx As Double
            Dim dy As Double
            dx = 1 * (MAX.x - min.x)
            dy = 1 * (MAX.y - min.y)
            Dim SCL As Double
            SCL = Math.Min((H - Yo - OFFset1) / dy, (W - Xo - OFFset1) / dx)

            If SCL = 0 Then SCL = Math.Max(H / dy, W / dx)
            If SCL = 0 Then SCL = 1

            MyG.Top = (MAX.y + min.y) * 0.5 + 0.5 * H / SCL
            MyG.Left = (MAX.x + min.x) / 2 - 0.5 * W / SCL
            Return SCL
        End Function


        ''' <summary>
        ''' Draws the section using the window that a SetDrawScale call wrote into MyG. The order is
        ''' outline, shear stirrups, bars, prestress bars, then beam outlines, with the optional
        ''' plastic point, dimensions and moment axis on top. GRPD is created when Nothing and
        ''' collects the outline and beam paths.
        ''' </summary>
        Sub Draw(ByRef g As System.Drawing.Graphics, ByRef OptDrawSlices As Boolean, ByRef OptDrawDim As Boolean, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODprojectInfo.ProjectInformation, ByRef GRPD As GraphicsPath, ByRef Draw_Pos As Integer, ByRef optDrawMomentAxis As Boolean, ByRef OptDrawPlastic As Boolean)


            If GRPD Is Nothing Then GRPD = New GraphicsPath

            If Type = eSectionType.Generic_Slab_with_beams Then
                MyPoly.drawMe(g, OptDrawSlices, Xo, Yo, SCL, MyG, GRPD, Color.SaddleBrown)
            Else
                MyPoly.drawMe(g, OptDrawSlices, Xo, Yo, SCL, MyG, GRPD)
            End If
            ' Shear stirrups are drawn with RscL equal to SCL. Bars and prestress bars use RscL
            ' raised to at least 2, so small scales still show visible bars.
            Dim RscL As Double = SCL

            Dim DASH As Boolean = False

            Dim Rv As RebarShear
            For Each Rv In MyRV
                DrawShearRebar(g, Rv, DASH, Xo, Yo, SCL, RscL, MyG)
            Next

            If MyRB IsNot Nothing Then

                RscL = Math.Max(RscL, 2)
                For IR As Integer = 0 To MyRB.GetUpperBound(0)
                    ' Bars with PLACEMENT 0 are always drawn. Any other placement is drawn only
                    ' when it equals Draw_Pos.
                    If MyRB(IR).PLACEMENT = 0 Or Draw_Pos = MyRB(IR).PLACEMENT Then
                        DrawPositionedRebar(g, MyRB(IR), DASH, Xo, Yo, SCL, RscL, MyG, Color.Black)
                    End If
                Next
            End If

            If MyRBprestress IsNot Nothing Then

                RscL = Math.Max(RscL, 2)
                For IP As Integer = 0 To MyRBprestress.GetUpperBound(0)
                    If MyRBprestress(IP).PLACEMENT = 0 Or Draw_Pos = MyRBprestress(IP).PLACEMENT Then
                        DrawPositionedRebar(g, MyRBprestress(IP), DASH, Xo, Yo, SCL, RscL, MyG, Color.DarkViolet)
                    End If
                Next
            End If

            If PolyBeams IsNot Nothing Then
                Dim GRP As New GraphicsPath
                For I = 0 To PolyBeams.Count - 1
                    ' Each beam is drawn into a reset scratch path, which is then appended to GRPD
                    ' with connect set to True.
                    GRP.Reset()
                    PolyBeams(I).drawMe(g, OptDrawSlices, Xo, Yo, SCL, MyG, GRP, Color.Crimson)
                    GRPD.AddPath(GRP, True)
                Next
            End If

            If OptDrawPlastic Then DrawPlasticPointAndAxis(g, Color.DarkGreen, Xo, Yo, SCL, MyG)

            If OptDrawDim Then
                DrawDimensions(g, Xo, Yo, SCL, MyG)
            End If
            If optDrawMomentAxis Then
                DrawMomentAxis(g, SCL, Xo, Yo, MyG)
            End If
        End Sub
        ''' <summary>
        ''' Draws a bar at its raw model X and Y with a fixed size argument of 10, without a screen
        ''' transform. OptShowStress switches the colour from BaseColor to the bar's MyBackColor.
        ''' </summary>
        Public Sub DrawPositionedRebar(ByRef g As Graphics, ByRef R As RebarPositioned, ByRef OptShowStress As Boolean, ByRef BaseColor As Color)
            'assumed reinforcement at origin is the base
            If OptShowStress = False Then

                Draw_Rebar(g, R.RB, R.X, R.Y, 10, BaseColor)
            Else

                Draw_Rebar(g, R.RB, R.X, R.Y, 10, R.MyBackColor)
            End If


        End Sub

        ''' <summary>
        ''' Maps the bar's model position to pixels as Xo+(X-MyG.Left)*SCL and Yo+(MyG.Top-Y)*SCL,
        ''' so model y upward becomes screen y downward. For example, Left=-100, Top=650, SCL=0.5
        ''' and Xo=Yo=20 put a bar at (100,50) on pixel (120,320).
        ''' </summary>
        Public Sub DrawPositionedRebar(ByRef g As Graphics, ByRef R As RebarPositioned, ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyG As MODprojectInfo.ProjectInformation, ByRef BaseColor As Color)

            ' The bar's own GRP path is created on first use and passed on to Draw_Rebar.
            If R.GRP Is Nothing Then R.GRP = New GraphicsPath
            If OptShowStress = False Then

                Draw_Rebar(g, R.RB, Xo + (R.X - MyG.Left) * SCL, Yo + (MyG.Top - R.Y) * SCL, SCLR, BaseColor, R.GRP)
            Else

                Draw_Rebar(g, R.RB, Xo + (R.X - MyG.Left) * SCL, Yo + (MyG.Top - R.Y) * SCL, SCLR, R.MyBackColor, R.GRP)
            End If

        End Sub


        Public Sub DrawPositionedRebars(ByRef g As Graphics, ByRef R() As RebarPositioned, ByRef OptShowStress As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyG As MODprojectInfo.ProjectInformation, ByRef BaseColor As Color)
            ' A Nothing array draws nothing.
            If R IsNot Nothing Then
                Dim I As Integer
                For I = 0 To R.GetUpperBound(0)

                    DrawPositionedRebar(g, R(I), OptShowStress, Xo, Yo, SCL, SCLR, MyG, BaseColor)

                Next
            End If

        End Sub

        ''' <summary>
        ''' Draws the outline rotated by AngRADref around the reference point (Xref,Yref), then the
        ''' bars, steel beams and prestress bars. Shear stirrups are not drawn here.
        ''' </summary>
        Sub DrawRotatedPlanFull(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef ConvDX As Double, ByRef AngRADref As Double, ByRef MyG As MODgraphs.GraphSetting, ByRef Xref As Double, ByRef Yref As Double, ByRef MyC1 As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim DoDraw As Boolean = True
            ' A steel section without concrete (SteelSecHasConc False) skips the outline.
            If Type = eSectionType.Steelsection Then
                If Not MyC1.SteelSecHasConc Then
                    DoDraw = False
                End If
            End If

            If DoDraw Then
                DrawRotatedPlan(g, Xo, Yo, SCL, ConvDX, AngRADref, MyG, Xref, Yref, Pens.Black, True)
            End If

            Dim Xc As Integer
            Dim Yc As Integer
            ' The reference point becomes a pixel position using MyG.ScaleX on both axes.
            ' Assigning to Integer rounds the result.
            Xc = (Xo + (Xref - MyG.Xmin) * MyG.ScaleX)
            Yc = (Yo + (MyG.Ymax - Yref) * MyG.ScaleX)
            Dim MyC As Color
            MyC = Color.Black
            If MyC1.UseGFRP = True Then MyC = Color.DarkGreen
            Dim SCLR As Double
            ' Bars are sized with the graph's x scale multiplied by the unit factor ConvDX.
            SCLR = MyG.ScaleX * ConvDX

            DrawPositionedRebarsRotated(g, MyRB, False, Xc, Yc, SCL, SCLR, AngRADref, MyC, MyI)

            If DoDraw Then
                DrawPositionedSteelBeamsRotated(g, MyC1.SteelBMS, False, Xc, Yc, SCL, SCLR, AngRADref, MyI, Nothing)
            Else
                GRP = New GraphicsPath
                DrawPositionedSteelBeamsRotated(g, MyC1.SteelBMS, False, Xc, Yc, SCL, SCLR, AngRADref, MyI, GRP)
            End If
            DrawPositionedRebarsRotated(g, MyRBprestress, False, Xc, Yc, SCL, SCLR, AngRADref, Color.DarkViolet, MyI)

        End Sub

        Sub DrawRotatedPlanExternalOnly(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef ConvDX As Double, ByRef AngRADref As Double, ByRef MyG As MODgraphs.GraphSetting, ByRef Xref As Double, ByRef Yref As Double, ByRef MyC1 As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyPEN As Pen)
            DrawRotatedPlan(g, Xo, Yo, SCL, ConvDX, AngRADref, MyG, Xref, Yref, MyPEN, False)
        End Sub
        ''' <summary>
        ''' Like DrawRotatedPlanFull but anchored at the pixel point (X1,Y1). It always draws the
        ''' outline, and it also draws each shear stirrup in MyRV.
        ''' </summary>
        Sub DrawRotatedPlanFullAtPoint(ByRef g As System.Drawing.Graphics, ByRef X1 As Integer, ByRef Y1 As Integer, ByRef SCLP As Double, ByRef ConvDX As Double, ByRef AngRADref As Double, ByRef SCLR As Double, ByRef MyC1 As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation)

            DrawRotatedPlanAtPoint(g, X1, Y1, SCLP, ConvDX, AngRADref)

            Dim MyC As Color
            MyC = Color.Black
            If MyC1.UseGFRP = True Then MyC = Color.DarkGreen

            DrawPositionedRebarsRotated(g, MyRB, False, X1, Y1, SCLP, SCLR, AngRADref, MyC, MyI)

            DrawPositionedSteelBeamsRotated(g, MyC1.SteelBMS, False, X1, Y1, SCLP, SCLR, AngRADref, MyI, Nothing)


            DrawPositionedRebarsRotated(g, MyRBprestress, False, X1, Y1, SCLP, SCLR, AngRADref, Color.DarkViolet, MyI)

            For Each Rv In MyRV
                DrawShearRebarAtRefPoint(g, Rv, False, X1, Y1, SCLP, SCLR, AngRADref)
            Next
        End Sub
        ''' <summary>
        ''' Rotates a copy of the outline and draws it with the caller's pen. It resets the class's
        ''' GRP field to a new path first.
        ''' </summary>
        Sub DrawRotatedPlan(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef ConvDX As Double, ByRef AngRADref As Double, ByRef MyG As MODgraphs.GraphSetting, ByRef Xref As Double, ByRef Yref As Double, ByRef MyPEN As Pen, Optional ByVal FillPath As Boolean = True)

            Dim myPath As New sPolygonCl

            GRP = New GraphicsPath
            ' Vertices are cloned, so the rotation does not move MyPoly's own outline.
            For I = 0 To MyPoly.polygons(1).vertex.Count - 1
                Dim N As New sNodeCl
                myPath.vertex.Add(MyPoly.polygons(1).vertex(I).clone)
            Next
            myPath.rotate(AngRADref)
            ' Slab-with-beams sections are filled SaddleBrown and all others LightGray. FillPath
            ' False draws the outline only.
            If Me.Type = eSectionType.Generic_Slab_with_beams Then
                myPath.MyBackColor = Color.SaddleBrown
                myPath.sDrawPolygonCustomScale(MyPEN, g, Xo, Yo, SCL, MyG, GRP, Xref, Yref, ConvDX, FillPath)
            Else
                myPath.MyBackColor = Color.LightGray
                myPath.sDrawPolygonCustomScale(MyPEN, g, Xo, Yo, SCL, MyG, GRP, Xref, Yref, ConvDX, FillPath)
            End If
        End Sub
        ''' <summary>
        ''' Pixel-anchored version of DrawRotatedPlan. It always uses a black pen and passes no fill
        ''' flag.
        ''' </summary>
        Sub DrawRotatedPlanAtPoint(ByRef g As System.Drawing.Graphics, ByRef X1 As Integer, ByRef Y1 As Integer, ByRef SCL As Double, ByRef ConvDX As Double, ByRef AngRADref As Double)

            Dim myPath As New sPolygonCl

            GRP = New GraphicsPath
            For I = 0 To MyPoly.polygons(1).vertex.Count - 1
                Dim N As New sNodeCl
                myPath.vertex.Add(MyPoly.polygons(1).vertex(I).clone)
            Next
            myPath.rotate(AngRADref)
            If Me.Type = eSectionType.Generic_Slab_with_beams Then
                myPath.MyBackColor = Color.SaddleBrown


                myPath.sDrawPolygonCustomScaleAtReferencePoint(Pens.Black, g, X1, Y1, SCL, GRP, ConvDX)

            Else
                myPath.MyBackColor = Color.LightGray
                myPath.sDrawPolygonCustomScaleAtReferencePoint(Pens.Black, g, X1, Y1, SCL, GRP, ConvDX)
            End If
        End Sub
    End Class
End Module
End Namespace
