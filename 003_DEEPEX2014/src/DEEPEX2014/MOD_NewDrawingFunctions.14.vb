' Builds GraphicsPath outlines in a DetectionPath's GRP for loads and buildings drawn on a 2D
' section. The shapes cover prescribed displacements and rotations, moments, uniform area
' surcharges, point loads and building blocks. Each Generate method first turns model coordinates
' into pixels from an origin, scale factors and the graph limits. It then resets the path of the
' DetectionPath it is given and adds line segments around the drawn symbol. Curved rotation and
' moment symbols come from GenerateFromLeaderAngle, which adds a chorded arc with an arrowhead,
' and straight leaders come from GenerateFromLeader. Label strings are built and measured, but
' only geometry goes into the path.
Imports DeepExLink
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions


    Partial Public Class DetectionPath


        ''' <summary>
        ''' Chooses the shape by P.iDIR: 1 gives a marker with a horizontal leader, 2 gives a
        ''' rotation arc, 3 gives a small diamond. MyN selects the stage in P.IsActive, and DP.GRP
        ''' must already exist.
        ''' </summary>
        Sub GenerateFromPrescribed(ByRef g As Graphics, ByRef P As PrescribedLoad, ByRef MyN As Int32, ByRef SCLX As Double, ByRef SCLY As Double, ByRef Xo As Double, ByRef Zo As Double, ByRef MyI As ProjectInformation, ByRef SCLP As Double, ByRef DP As DetectionPath)
            Dim FF As Color = Color.Red
            Dim LL As Integer
            Dim xa As Integer
            Dim za As Integer
            Dim xt As Integer
            Dim zt As Integer
            Dim D1, D2 As Integer
            Dim MyStr As String
            Dim MyDSSETTINGS As MODgraphs.DataSeriesSettings
            Dim brush1 As New SolidBrush(Color.White)
            Dim font1 As New Font("Arial", 10)

            'THIS IS A FIGURE GROWING AROUND A DETECTION POINT

            MyDSSETTINGS.AutoLine = False
            MyDSSETTINGS.MarkStyle = 1
            ' This pen is disposed at the end of every route out of the method, including the
            ' early Exit Sub returns through the Finally block.
            MyDSSETTINGS.MyPen = New Pen(Color.DarkGray)
            MyDSSETTINGS.MyPen.Width = 2
            MyDSSETTINGS.UseBackColor = True
            MyDSSETTINGS.BackColor = Color.White
            MyDSSETTINGS.ForeColor = Color.DarkGray

            ' Assigning the Double results to Integer rounds them to whole pixels, and za grows as
            ' Z falls below MyI.Top. Example: Xo=50, SCLX=10, P.X=3, Left=0 gives xa=80; Zo=20,
            ' Top=0, Z=-2, SCLY=10 gives za=40.
            xa = Xo + SCLX * (P.X - MyI.Left)
            za = Zo + (MyI.Top - P.Z) * SCLY

            If P.iDIR = 1 Then

                ' Clears figures left from an earlier call, and the ReDim gives six zeroed points
                ' for the marker outline.
                DP.GRP.Reset()
                ReDim DP.PTS(5)

                zt = za
                ' The tip of the leader lies at twice the scaled value from the point. For
                ' example, VAL=1.5 and SCLP=10 put LL 30 px right of xa, and a negative VAL puts
                ' it to the left.
                LL = xa + 2 * SCLP * P.VAL       'THIS IS OUR COORDINATES

                ' Inactive loads get a blank label. Type 0 adds "rel", Type 1 adds "abs", and any
                ' other type gets no suffix.
                MyStr = Math.Round(P.VAL, 2) & " " & MyI.UnitD
                If P.IsActive(MyN) = False Then
                    FF = Color.DarkGray
                    MyStr = " "
                Else
                    MyDSSETTINGS.MyPen.Color = Color.Red
                    If P.Type = 0 Then
                        MyStr = MyStr & " rel"
                    ElseIf P.Type = 1 Then
                        MyStr = MyStr & " abs"
                    End If
                End If

                ' The first two outline points sit 4 px left of the load point and 5 px above it.
                D1 = xa - 4
                D2 = za - 3

                DP.PTS(0).X = D1
                DP.PTS(0).Y = za

                DP.PTS(1).X = xa
                DP.PTS(1).Y = D2 - 2

                Try

                    ' The text size only matters in the zero-value branch, where the outline must
                    ' be wide and tall enough to enclose the label.
                    Dim SS As SizeF = g.MeasureString(MyStr, font1)
                    ' Traced with xa=80, za=40, VAL=0 (so LL=80) and a 60x16 label, the points are
                    ' (76,40), (80,35), (142,35), (142,51), (88,51) and (80,45).
                    If P.VAL = 0 And P.IsActive(MyN) Then
                        DP.PTS(2).X = LL + SS.Width + 2
                        DP.PTS(2).Y = DP.PTS(1).Y

                        DP.PTS(3).X = DP.PTS(2).X
                        DP.PTS(3).Y = DP.PTS(2).Y + SS.Height

                        DP.PTS(4).X = DP.PTS(1).X + SS.Height / 2
                        DP.PTS(4).Y = DP.PTS(3).Y

                        DP.PTS(5).X = DP.PTS(1).X
                        DP.PTS(5).Y = DP.PTS(1).Y + 10

                        DP.GRP.AddLines(DP.PTS)
                    Else

                        ' Grows the array to 14 points and keeps the two points already set.
                        ReDim Preserve DP.PTS(13)

                        ' A positive value runs the leader from LL back to the point at angle 0.
                        ' The diamond that follows is left open on its right side, where the
                        ' leader arrives.
                        If P.VAL > 0 Then

                            DP.GenerateFromLeader(g, LL, za, Math.Abs(LL - xa), 0, 5, 0, "", DP)

                            ' The diamond has vertices 5 px from the point, and its first and last
                            ' segments start and end 1 px off the horizontal, leaving a gap.
                            DP.GRP.AddLine(xa + 5, za - 1, xa, za - 5)
                            DP.GRP.AddLine(xa, za - 5, xa - 5, za)
                            DP.GRP.AddLine(xa - 5, za, xa, za + 5)
                            DP.GRP.AddLine(xa, za + 5, xa + 5, za + 1)


                            DP.GRP.AddLines(DP.PTS)
                            ' Finally still runs on this return, but the CloseFigure at the end of
                            ' the method is skipped.
                            Exit Sub

                        Else

                            ' Handles a negative value, and also an inactive load with VAL=0 (then
                            ' LL=xa and the leader length is 0). It mirrors the shape with angle
                            ' PI and leaves the diamond open on its left.
                            DP.GenerateFromLeader(g, LL, za, Math.Abs(LL - xa), Math.PI, 5, 0, "", DP)

                            DP.GRP.AddLine(xa - 5, za - 1, xa, za - 5)
                            DP.GRP.AddLine(xa, za - 5, xa + 5, za)
                            DP.GRP.AddLine(xa + 5, za, xa, za + 5)
                            DP.GRP.AddLine(xa, za + 5, xa - 5, za + 1)

                            DP.GRP.AddLines(DP.PTS)
                            Exit Sub

                        End If


                    End If

                Catch ex As Exception
                    ' An exception here leaves the path with whatever segments were added before
                    ' it, and execution continues to the final CloseFigure.
                    MyStr = MyStr
                Finally
                    brush1.Dispose()
                    font1.Dispose()
                    MyDSSETTINGS.MyPen.Dispose()
                End Try
            ElseIf P.iDIR = 2 Then

                ' The four points describe a small cross around the load point: (xa-4,za),
                ' (xa,za-4), (xa+4,za) and (xa,za+3).
                ReDim DP.PTS(3)
                MyStr = Math.Round(P.VAL, 2) & " deg."
                If P.IsActive(MyN) = False Then
                    MyStr = " "
                Else
                    If P.Type = 0 Then
                        MyStr = MyStr & " rel"
                    ElseIf P.Type = 1 Then
                        MyStr = MyStr & " abs"
                    End If
                End If

                xt = xa
                zt = za
                D1 = xa - 3
                D2 = za - 3

                DP.PTS(0).X = D1 - 1
                DP.PTS(0).Y = za

                DP.PTS(1).X = xa
                DP.PTS(1).Y = D2 - 1

                DP.PTS(2).X = D1 + 7
                DP.PTS(2).Y = DP.PTS(0).Y

                DP.PTS(3).X = DP.PTS(1).X
                DP.PTS(3).Y = DP.PTS(1).Y + 7


                DP.GRP.Reset()
                ' The arc has radius 20 and runs from angle 0 to minus the rotation in radians.
                ' The sign flip accounts for screen y growing downward. For example, VAL=90 ends
                ' the arc 20 px directly above the point.
                GenerateFromLeaderAngle(DP.GRP, xa, za, 0, -(P.VAL * Math.PI / 180), 2, 10, 20, MyStr, FF)

                DP.GRP.CloseFigure()
            ElseIf P.iDIR = 3 Then

                ' For this direction the path gets only the four cross points. The final
                ' CloseFigure joins the last point back to the first, forming a small diamond.
                MyStr = MyI.UnitM & "/" & MyI.UnitL
                ReDim DP.PTS(3)
                If P.IsActive(MyN) = False Then
                    MyStr = " "
                Else
                End If

                xt = xa
                zt = za
                D1 = xa - 3
                D2 = za - 3

                DP.PTS(0).X = D1 - 1
                DP.PTS(0).Y = za

                DP.PTS(1).X = xa
                DP.PTS(1).Y = D2 - 1

                DP.PTS(2).X = D1 + 7
                DP.PTS(2).Y = DP.PTS(0).Y

                DP.PTS(3).X = DP.PTS(1).X
                DP.PTS(3).Y = DP.PTS(1).Y + 7


                DP.GRP.Reset()
                DP.GRP.AddLines(DP.PTS)

            End If

            ' Closes the figure for the iDIR 2 and 3 shapes and for the zero-value case of iDIR 1.
            ' For any other iDIR the path was never reset, so it keeps its earlier figures.
            DP.GRP.CloseFigure()
            brush1.Dispose()
            font1.Dispose()
            MyDSSETTINGS.MyPen.Dispose()

        End Sub


        ''' <summary>
        ''' Builds the same small diamond as direction 3 of a prescribed load. It then adds a 45
        ''' degree arc of radius 20 with an arrowhead, whose tip lands about 14 px right of and 14
        ''' px above the load point.
        ''' </summary>
        Sub GenerateFromMoment(ByRef g As Graphics, ByRef P As MomentLoad, ByRef MyN As Int32, ByRef SCLX As Double, ByRef SCLY As Double, ByRef Xo As Double, ByRef Zo As Double, ByRef MyI As ProjectInformation, ByRef SCLP As Double, ByRef DP As DetectionPath)
            Dim FF As Color = Color.Red
            Dim xa As Integer
            Dim za As Integer
            Dim D1, D2 As Integer
            Dim MyStr As String
            Dim MyDSSETTINGS As MODgraphs.DataSeriesSettings
            Dim brush1 As New SolidBrush(Color.White)
            Dim font1 As New Font("Arial", 10)

            'THIS IS A FIGURE GROWING AROUND A DETECTION POINT

            MyDSSETTINGS.AutoLine = False
            MyDSSETTINGS.MarkStyle = 1
            MyDSSETTINGS.MyPen = New Pen(Color.DarkGray)
            MyDSSETTINGS.MyPen.Width = 2
            MyDSSETTINGS.UseBackColor = True
            MyDSSETTINGS.BackColor = Color.White
            MyDSSETTINGS.ForeColor = Color.DarkGray

            ' Uses the same model-to-pixel mapping as GenerateFromPrescribed, so both symbols line
            ' up with the section drawing.
            xa = Xo + SCLX * (P.X - MyI.Left)
            za = Zo + (MyI.Top - P.Z) * SCLY

            MyStr = MyI.UnitM & "/" & MyI.UnitL
            ReDim DP.PTS(3)
            If P.IsActive(MyN) = False Then
                MyStr = " "
            Else
            End If

            Dim XT, ZT As Integer
            XT = xa
            ZT = za
            D1 = xa - 3
            D2 = za - 3

            DP.PTS(0).X = D1 - 1
            DP.PTS(0).Y = za

            DP.PTS(1).X = xa
            DP.PTS(1).Y = D2 - 1

            DP.PTS(2).X = D1 + 7
            DP.PTS(2).Y = DP.PTS(0).Y

            DP.PTS(3).X = DP.PTS(1).X
            DP.PTS(3).Y = DP.PTS(1).Y + 7


            DP.GRP.Reset()
            DP.GRP.AddLines(DP.PTS)
            GenerateFromLeaderAngle(DP.GRP, xa, za, 0, -(Math.PI / 4), 2, 10, 20, MyStr, FF)

            DP.GRP.CloseFigure()
            brush1.Dispose()
            font1.Dispose()
            MyDSSETTINGS.MyPen.Dispose()

        End Sub


        ''' <summary>
        ''' Adds the arc as 5 degree chords into the GraphicsPath it receives. THETA1 and THETA2 are
        ''' in radians, MyOffset is the radius and MyTick sets the arrowhead size. MyThickness,
        ''' MyText and MyColor do not affect the path.
        ''' </summary>
        Public Overloads Sub GenerateFromLeaderAngle(ByRef g As GraphicsPath, ByVal x0 As Double, ByVal y0 As Double, ByVal THETA1 As Double, ByVal THETA2 As Double, ByVal MyThickness As Integer, _
                                                ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String, ByVal MyColor As Color)

            'THIS SUBROUTINE GENERATES THE LEADER POINTS OF AN ANGULAR LEADER:
            'AN ARC OF RADIUS MyOffset AROUND (x0, y0) FROM THETA1 TO THETA2
            'WITH AN ARROW HEAD AT THETA2

            Dim THETA As Double

            ' This is the chord step; its sign is set below to match the direction of the arc.
            Dim Scl As Double = 0.08726646259971647 '5 * PI / 180

            Dim PT1, PT2, PT3 As Point
            Dim PT1a, PT1b, PT1c, PT1d As Point
            Dim PTa, PTb, PTc, PTd, PTe As Point

            Dim TICKX As Double ' offset of the TICK line

            ' Half the tick length takes the sign of the span, so the barbs always trail behind
            ' the head whichever way the arc runs.
            TICKX = (MyTick / 2)

            ' RE-DEFINE TERMINATION POINTS
            If THETA2 <> THETA1 Then TICKX = TICKX * (THETA2 - THETA1) / Math.Abs(THETA2 - THETA1)

            Dim x1, y1, x2, y2 As Double


            x1 = x0 + MyOffset * Math.Cos(THETA1)
            y1 = y0 + MyOffset * Math.Sin(THETA1)

            x2 = x0 + MyOffset * Math.Cos(THETA2)
            y2 = y0 + MyOffset * Math.Sin(THETA2)


            Try

                Dim THETAm As Double
                THETAm = (THETA1 + THETA2) / 2
                THETA = THETA1

                Dim MyPen As Pen

                MyPen = New Pen(Color.Black)
                MyPen.Width = MyThickness
                MyPen.Color = MyColor
                MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                MyPen.Dispose()

                Dim x1a, y1a, x1b, x1c, y1b, y1c, x1d, y1d As Double

                'Draw THETA Ticks for THETA1
                x1 = x0 + MyOffset * Math.Cos(THETA1)
                y1 = y0 + MyOffset * Math.Sin(THETA1)

                x1a = x0 + (MyOffset - TICKX) * Math.Cos(THETA1)
                y1a = y0 + (MyOffset - TICKX) * Math.Sin(THETA1)

                x1b = x1a - TICKX * Math.Sin(THETA1)
                y1b = y1a + TICKX * Math.Cos(THETA1)

                x1c = x0 + (MyOffset + TICKX) * Math.Cos(THETA1)
                y1c = y0 + (MyOffset + TICKX) * Math.Sin(THETA1)

                x1d = x1c - TICKX * Math.Sin(THETA1)
                y1d = y1c + TICKX * Math.Cos(THETA1)

                Dim x2a, y2a, x2b, x2c, y2b, y2c, x2d, y2d As Double


                'Draw THETA Ticks for THETA2
                x2 = x0 + MyOffset * Math.Cos(THETA2)
                y2 = y0 + MyOffset * Math.Sin(THETA2)

                x2a = x0 + (MyOffset - TICKX) * Math.Cos(THETA2)
                y2a = y0 + (MyOffset - TICKX) * Math.Sin(THETA2)

                x2b = x2a + TICKX * Math.Sin(THETA2)
                y2b = y2a - TICKX * Math.Cos(THETA2)


                x2c = x0 + (MyOffset + TICKX) * Math.Cos(THETA2)
                y2c = y0 + (MyOffset + TICKX) * Math.Sin(THETA2)

                x2d = x2c + TICKX * Math.Sin(THETA2)
                y2d = y2c - TICKX * Math.Cos(THETA2)

                ' Scl takes the sign of the span so the loop walks from THETA1 toward THETA2
                ' either way. When THETA1 = THETA2 the sign is left positive, because the ratio
                ' would be 0/0, which is NaN rather than an exception.
                If THETA2 <> THETA1 Then Scl = Scl * (THETA2 - THETA1) / Math.Abs(THETA2 - THETA1)

                ' With a negative Step the loop counts down. Example: THETA1=0 and THETA2=-45
                ' degrees give chords starting at 0, -5 and so on down to about -40 degrees.
                For THETA = THETA1 To THETA2 - Scl Step Scl

                    PT1.X = x0 + MyOffset * Math.Cos(THETA)
                    PT1.Y = y0 + MyOffset * Math.Sin(THETA)

                    PT2.X = x0 + MyOffset * Math.Cos(THETA + Scl)
                    PT2.Y = y0 + MyOffset * Math.Sin(THETA + Scl)

                    g.AddLine(PT1, PT2)

                Next

                ' This final chord always ends exactly on THETA2, covering the remainder when the
                ' span is not a whole number of steps.
                PT1.X = x0 + MyOffset * Math.Cos(THETA2 - Scl)
                PT1.Y = y0 + MyOffset * Math.Sin(THETA2 - Scl)
                PT2.X = x0 + MyOffset * Math.Cos(THETA2)
                PT2.Y = y0 + MyOffset * Math.Sin(THETA2)
                g.AddLine(PT1, PT2)


                'TICK1

                PT3.X = x1
                PT3.Y = y1

                PT1a.X = x1a
                PT1a.Y = y1a

                PT1b.X = x1b
                PT1b.Y = y1b

                PT1c.X = x1c
                PT1c.Y = y1c

                PT1d.X = x1d
                PT1d.Y = y1d

                'TICK2

                PTa.X = x2
                PTa.Y = y2

                PTb.X = x2a
                PTb.Y = y2a

                PTc.X = x2b
                PTc.Y = y2b

                PTd.X = x2c
                PTd.Y = y2c

                PTe.X = x2d
                PTe.Y = y2d

                ' The two barbs start at the arc end. Example: x0=y0=0, radius 20, tick 10, arc
                ' from 0 to -PI/2 gives TICKX=-5, a tip at (0,-20) and barbs to (5,-25) and
                ' (5,-15), pointing along the direction of travel.
                g.AddLine(PTa, PTc)
                g.AddLine(PTa, PTe)

            Catch ex As Exception

            End Try



        End Sub

        ''' <summary>
        ''' Takes the plan polygon of the surcharge and the section position Yint, finds where the
        ''' section crosses the polygon, and outlines a rectangle for each crossed stretch. The
        ''' rectangles stand above the surcharge elevation, with a height equal to the scaled load.
        ''' </summary>
        Public Sub GenerateFromUniformSurcharge(ByRef MyN1 As Integer, ByRef MySU As UniformAreaSurcharge, ByRef Yint As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, SCLload As Double, ByRef DP As DetectionPath)

            Dim i, L, M, Xa1, Xa2, Ya1 As Integer
            Dim SCLP As Double = SCLload
            Dim SCLX As Double = MyG.ScaleX
            Dim SCLY As Double = MyG.ScaleY

            Dim ScXx As Integer
            Dim ScYy As Integer
            Dim Xbr As Double
            Dim Ybr As Double
            Dim MaxY As Integer
            Dim NumOfLoads As Integer = 0

            Dim Pcombo1, Pcombo2 As Double
            Dim D1, D2 As Integer
            Dim PosDirX1X2 As Boolean
            Dim Ytmp As Double
            ' Clamps the stage index to the last entry of IsActive, so a later stage reuses the
            ' final stored values.
            Dim MyN As Integer = Math.Min(MyN1, MySU.IsActive.GetUpperBound(0))
            Dim Yint2 As Double(), XYint() As Double, YINTS() As Double
            Dim NumIntSx As Integer
            Dim NumIntSy As Integer
            Dim WorkWithY As Boolean

            Try

                ' Copies the vertices and repeats the first one at the end, so the polygon passed
                ' on is closed.
                NumIntSx = MySU.X.GetUpperBound(0)
                ReDim XYint(NumIntSx + 1), YINTS(NumIntSx + 1)

                For i = 0 To NumIntSx
                    XYint(i) = MySU.X(i)
                    YINTS(i) = MySU.Y(i)
                Next

                XYint(NumIntSx + 1) = MySU.X(0)
                YINTS(NumIntSx + 1) = MySU.Y(0)

                WorkWithY = Inter_ClosedPath_MultiYatX(YINTS, XYint, Yint2, Yint, True)

                If WorkWithY = True Then
                    ' When the first two crossings coincide, one is dropped so the remaining
                    ' values still pair up as entry and exit.
                    If Yint2(0) = Yint2(1) Then
                        Array_RemoveItem(Yint2, 0)
                    End If
                End If
            Catch ex As Exception

            End Try


            ' The path is reset before any early exit, so a surcharge that is not drawn leaves an
            ' empty detection path.
            DP.GRP.Reset()

            If WorkWithY = False Then Exit Sub
            If Yint2.GetUpperBound(0) < 1 Then Exit Sub

            ' Skips surcharges whose elevation is at or above Ymax or below Ymin.
            If MySU.Z(MyN) >= MyG.Ymax Or MySU.Z(MyN) < MyG.Ymin Then
                Exit Sub
            End If

            NumIntSx = Yint2.GetUpperBound(0)
            ' Skips the surcharge when both extreme crossings fall on the same side outside the
            ' horizontal range.
            If Yint2(0) <= MyG.Xmin And Yint2(NumIntSx) <= MyG.Xmin Then
                Exit Sub
            End If

            If Yint2(0) >= MyG.Xmax And Yint2(NumIntSx) >= MyG.Xmax Then
                Exit Sub
            End If

            Dim ReverseXi As Integer
            Dim ReverseYi As Integer
            Dim MinX As Double
            Dim MinY As Double


            ' On a reversed axis, distances are measured from the maximum and flipped in sign.
            ' Example: Xmin=0, Xmax=100 and x=30 give a measured distance of (30-100)*-1=70, which
            ' is then scaled by SCLX.
            If MyG.ReverseX = False Then
                ReverseXi = 1
                MinX = MyG.Xmin
            Else
                ReverseXi = -1
                MinX = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                ReverseYi = 1
                MinY = MyG.Ymin
            Else
                ReverseYi = -1
                MinY = MyG.Ymax
            End If

            Xa1 = Xo + (Yint2(0) - MinX) * ReverseXi * SCLX
            Ya1 = Yo + (MySU.Z(MyN) - MinY) * ReverseYi * SCLY
            Pcombo1 = Math.Round(MySU.qZ(MyN), 3)
            Pcombo2 = Math.Round(MySU.qZ(MyN), 3) * SCLP    'qz is already assigned with specific
            'surface and this is a 2D representation of the section, therefore true scale is not possible
            MaxY = Ya1 - Pcombo2

            ' Crossings are taken two at a time as the start and end of one loaded stretch, so
            ' their count must be even.
            For i = 0 To Yint2.GetUpperBound(0) Step 2

                Xa1 = Xo + (Yint2(i) - MinX) * ReverseXi * SCLX
                Xa2 = Xo + (Yint2(i + 1) - MinX) * ReverseXi * SCLX

                DP.GRP.AddLine(Xa1, MaxY, Xa2, MaxY)
                DP.GRP.AddLine(Xa2, MaxY, Xa2, Ya1)
                DP.GRP.AddLine(Xa2, Ya1, Xa1, Ya1)
                DP.GRP.AddLine(Xa1, Ya1, Xa1, MaxY)
            Next

        End Sub


        ''' <summary>
        ''' Shows the load only when its Y lies within Ymin..Ymax and its X and stage elevation lie
        ''' inside the graph window. It then builds a leader whose length is the rounded Pz times
        ''' SCLLOAD.
        ''' </summary>
        Sub GenerateFromPointLoad2D(ByRef g As Graphics, ByRef MyL As PointLoad, ByRef MyN1 As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal SCLLOAD As Double, ByRef Ymin As Double, ByRef Ymax As Double, ByRef DP As DetectionPath, ByRef MyI As ProjectInformation)

            Dim Xshift As Integer
            Dim Ysghift As Integer
            Dim Pcombo As Double
            Dim MyN As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))

            If MyL.Y < Ymin Or MyL.Y > Ymax Then
                Exit Sub
            End If

            If MyL.X < MyG.Xmin Or MyL.X > MyG.Xmax Then
                Exit Sub
            End If

            If MyL.Z(MyN) > MyG.Ymax Or MyL.Z(MyN) < MyG.Ymin Then
                Exit Sub
            End If

            Dim SCLP As Double = SCLLOAD
            Dim ARRLNG As Integer = 8

            Dim SCLX As Double = MyG.ScaleX
            Dim SCLY As Double = MyG.ScaleY

            Dim ReverseXi As Integer
            Dim ReverseYi As Integer
            Dim MinX As Double
            Dim MinY As Double

            If MyG.ReverseX = False Then
                ReverseXi = 1
                MinX = MyG.Xmin
            Else
                ReverseXi = -1
                MinX = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                ReverseYi = 1
                MinY = MyG.Ymin
            Else
                ReverseYi = -1
                MinY = MyG.Ymax
            End If

            Xshift = Xo + (MyL.X - MinX) * ReverseXi * SCLX
            ' Uses the same reversed-axis mapping as the surcharge, so both load types share one
            ' pixel frame.
            Ysghift = Yo + (MyL.Z(MyN) - MinY) * ReverseYi * SCLY

            Dim THETA As Double = 0

            Pcombo = Math.Round(MyL.Pz(MyN), 3)
            Dim DetectionString As String = Pcombo & " " & MyI.UnitF & " (3D)"

            ' Example: Pz=25 and SCLLOAD=2 give a 50 px leader with an 8 px arrow, labelled with
            ' the load value, the force unit and "(3D)".
            DP.GenerateFromLeader(g, Xshift, Ysghift, Pcombo * SCLP, Math.PI / 2, ARRLNG, 0, DetectionString, DP)

        End Sub


        ''' <summary>
        ''' Cuts the building footprint with a plan line through (xWall, Y) in direction THETAdeg.
        ''' The outer crossings give the building's horizontal extent on the section, and the
        ''' outline runs from the lowest basement up to the roof.
        ''' </summary>
        Public Sub GenerateFromBuilding(ByRef B As MOD_Buildings.Building, ByRef MyN As Integer, ByRef Y As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef DP As DetectionPath, ByRef xWall As Double, ByRef THETAdeg As Double)
            Dim xL, xR, y1, y2 As Double
            DP.GRP.Reset()
            xL = B.X0 - B.Xwidth
            ' A negative basement count is treated as zero. Example: GradeEL=0, Hb=3, nBasement=2
            ' and H=20 give y1=-6 and y2=20.
            y1 = B.GradeEL - B.Hb * Math.Max(B.nBasement, 0)
            y2 = B.GradeEL + B.H
            xR = B.X0

            Dim My3DL As System.Collections.Generic.List(Of Vertex)
            My3DL = B.GeneratePerimeterNodes(False)
            ' Repeats the first perimeter node at the end so the footprint is a closed loop.
            My3DL.Add(My3DL(0).Clone)

            'BELOW IS A REDUCTION OF THE 3D PROBLEM TO 2D. WE SEEK THE FIRST INTERSECTION
            'OF THE BUILDING WITH GIVEN RAY
            Dim Xwith(1), Ywith(1), Xint(), Yint() As Double
            ' The cutting segment reaches 1000 units to each side of (xWall, Y), so footprints
            ' farther than that along the line are not found.
            Xwith(0) = xWall - 1000 * System.Math.Cos(RAD(THETAdeg))
            Xwith(1) = xWall + 1000 * System.Math.Cos(RAD(THETAdeg))
            Ywith(0) = Y - 1000 * System.Math.Sin(RAD(THETAdeg))
            Ywith(1) = Y + 1000 * System.Math.Sin(RAD(THETAdeg))

            ' With no crossing the method returns, and the reset path stays empty.
            If Not Path_Segment_Intersect_List(My3DL, Xwith(0), Ywith(0), Xwith(1), Ywith(1), Xint, Yint) Then Exit Sub

            If Not THETAdeg = 0 Then
                ' Applied about (xWall, Y) whenever the line is not at angle 0, before the minimum
                ' and maximum of Xint give the extent.
                TransformCoordinatesXref(Xint, Yint, xWall, Y, THETAdeg, False)
            End If
            xL = Array_FindMin(Xint)
            xR = Array_FindMax(Xint)

            Dim xL_Pl, xR_Pl, y1_Pl, y2_Pl As Integer
            xL_Pl = Xo + (xL - MyG.Xmin) * MyG.ScaleX
            xR_Pl = Xo + (xR - MyG.Xmin) * MyG.ScaleX
            ' y1 is the lower elevation, so it maps to the larger pixel value and becomes the
            ' bottom edge.
            y2_Pl = Yo + (MyG.Ymax - y1) * MyG.ScaleY
            y1_Pl = Yo + (MyG.Ymax - y2) * MyG.ScaleY

            ' These lines go into the GRP of the instance the method is called on.
            GRP.AddLine(xL_Pl, y2_Pl, xR_Pl, y2_Pl)
            GRP.AddLine(xR_Pl, y2_Pl, xR_Pl, y1_Pl)
            GRP.AddLine(xR_Pl, y1_Pl, xL_Pl, y1_Pl)
            GRP.AddLine(xL_Pl, y1_Pl, xL_Pl, y2_Pl)

        End Sub

    End Class


End Module
End Namespace
